Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbVisaNetBatch

#Region "Retrieve Records"

	''' <summary>
	''' Return all fields and all records
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDsVisaNetBatch

		Try
			' The same column list is repeated in every select in this class and has to match the
			' columns of the typed dataset, so a column change must be made in every copy.
			Dim strQuery As String 'the query string

			' assign the query
			strQuery = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], "
			strQuery += "[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], "
			strQuery += "[ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], "
			strQuery += "[ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], "
			strQuery += "[ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
				' The timeout is in seconds. A fill that runs past 15 seconds fails and reaches
				' the caller wrapped in an ApplicationException.
				scCommand.CommandTimeout = 15
				' create a data adapter to handle it all
				Using daData As New SqlDataAdapter(scCommand)
					' Fill loads the rows into the dataset table named "VisaNetBatch". If that
					' name did not match a table in the typed dataset, Fill would add a new
					' untyped table instead. A closed connection is opened and closed again by
					' Fill, while an open one is left open.
					Dim dsRet As New clsDsVisaNetBatch()

					' execute the query and fill the dataset
					daData.Fill(dsRet, "VisaNetBatch")

					Return dsRet
				End Using
			End Using
		Catch thrdException As Threading.ThreadAbortException
			' A thread abort is rethrown bare so that it is not wrapped in an ApplicationException
			' and keeps its stack trace.
			Throw
		Catch exError As Exception
			' some error occured. Bubble it to caller and encapsulate Exception object
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & exError.Message, exError)
		End Try
	End Function


	''' <summary>
	''' Return all fields and all records sorted by field(s)
	''' </summary>
	''' <param name="strOrderBy">Comma-delimited list of fields to order by</param>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDsVisaNetBatch

		Try
			Dim strQuery As String 'the query string

			' assign the query
			strQuery = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], "
			strQuery += "[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], "
			strQuery += "[ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], "
			strQuery += "[ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], "
			strQuery += "[ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"
			' CheckOrderBy throws before the query runs if any sort entry is not a plain column
			' name with an optional direction. For example, "StoreID DESC, [ID]" passes.
			strQuery += " ORDER BY " & CheckOrderBy(strOrderBy)

			Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' create a data adapter to handle it all
				Using daData As New SqlDataAdapter(scCommand)
					Dim dsRet As New clsDsVisaNetBatch()

					' execute the query and fill the dataset
					daData.Fill(dsRet, "VisaNetBatch")

					Return dsRet
				End Using
			End Using
		Catch thrdException As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' some error occured. Bubble it to caller and encapsulate Exception object
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & exError.Message, exError)
		End Try
	End Function


	''' <summary>
	''' Return all fields with specific values
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) _
	  As clsDsVisaNetBatch

		Try
			Dim colParams As New List(Of String) 'list of parameters
			Dim spParam As SqlParameter 'hold each parameter
			Dim strQuery As String 'the query string

			' assign the query
			strQuery = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], "
			strQuery += "[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], "
			strQuery += "[ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], "
			strQuery += "[ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], "
			strQuery += "[ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			' loop through the parameters
			For Each spParam In aspParams
				' The column name is taken from the parameter name, so "@StoreID" gives "[StoreID]
				' = @StoreID". Trim removes every '@' at both ends of the name.
				If spParam.ParameterName.StartsWith("@") = False Then
					' invalid parameter name
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' add to collection
				colParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			' complete query
			If colParams.Count > 0 Then
				' Conditions are joined with AND. With no parameters there is no WHERE clause, and
				' every row is returned.
				strQuery += " WHERE " & Join(colParams.ToArray(), " AND ")
			End If

			' The same parameter objects supply both the column names in the query and the values
			' here, so names and values stay paired.
			Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' add the parameters
				scCommand.Parameters.AddRange(aspParams)

				' create a data adapter to handle it all
				Using daData As New SqlDataAdapter(scCommand)
					Dim dsRet As New clsDsVisaNetBatch()

					' execute the query and fill the dataset
					daData.Fill(dsRet, "VisaNetBatch")

					Return dsRet
				End Using
			End Using
		Catch thrdException As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' some error occured. Bubble it to caller and encapsulate Exception object
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & exError.Message, exError)
		End Try
	End Function


	''' <summary>
	''' Return all fields with specific values sorted by field(s)
	''' </summary>
	''' <param name="strOrderBy">Comma-delimited list of fields to order by</param>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) _
	  As clsDsVisaNetBatch

		Try
			Dim colParams As New List(Of String) 'list of parameters
			Dim spParam As SqlParameter 'hold each parameter
			Dim strQuery As String 'the query string

			' assign the query
			strQuery = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], "
			strQuery += "[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], "
			strQuery += "[ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], "
			strQuery += "[ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], "
			strQuery += "[ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			' loop through the parameters
			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					' invalid parameter name
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' add to collection
				colParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			' complete query
			If colParams.Count > 0 Then
				strQuery += " WHERE " & Join(colParams.ToArray(), " AND ")
			End If
			' ORDER BY has to follow WHERE, which is why it is appended after the filter.
			strQuery += " ORDER BY " & CheckOrderBy(strOrderBy)

			Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' add the parameters
				scCommand.Parameters.AddRange(aspParams)

				' create a data adapter to handle it all
				Using daData As New SqlDataAdapter(scCommand)
					Dim dsRet As New clsDsVisaNetBatch()

					' execute the query and fill the dataset
					daData.Fill(dsRet, "VisaNetBatch")

					Return dsRet
				End Using
			End Using
		Catch thrdException As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' some error occured. Bubble it to caller and encapsulate Exception object
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & exError.Message, exError)
		End Try
	End Function


	''' <summary>
	''' Return all fields with LIKE values
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) _
	  As clsDsVisaNetBatch

		Try
			Dim colParams As New List(Of String) 'list of parameters
			Dim spParam As SqlParameter 'hold each parameter
			Dim strQuery As String 'the query string

			' assign the query
			strQuery = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], "
			strQuery += "[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], "
			strQuery += "[ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], "
			strQuery += "[ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], "
			strQuery += "[ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			' loop through the parameters
			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					' invalid parameter name
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					 spParam.ParameterName)
				End If

				' add to collection
				If TypeOf spParam.Value Is String Then
					' Only string values are compared with LIKE, so wildcards such as '%' have to
					' be placed in the value itself. A string with no wildcard matches like an
					' equality test.
					colParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " _
					 & spParam.ParameterName)
				Else
					' Numbers, dates and other non-string values are compared with '='. Under the
					' default ANSI_NULLS setting, a DBNull value compared this way matches no
					' rows.
					colParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
					 & spParam.ParameterName)
				End If
			Next spParam

			' complete query
			If colParams.Count > 0 Then
				strQuery += " WHERE " & Join(colParams.ToArray(), " AND ")
			End If

			Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' add the parameters
				scCommand.Parameters.AddRange(aspParams)

				' create a data adapter to handle it all
				Using daData As New SqlDataAdapter(scCommand)
					Dim dsRet As New clsDsVisaNetBatch()

					' execute the query and fill the dataset
					daData.Fill(dsRet, "VisaNetBatch")

					Return dsRet
				End Using
			End Using
		Catch thrdException As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' some error occured. Bubble it to caller and encapsulate Exception object
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " _
			 & exError.Message, exError)
		End Try
	End Function


	''' <summary>
	''' Return all fields with LIKE values sorted by field(s)
	''' </summary>
	''' <param name="strOrderBy">Comma-delimited list of fields to order by</param>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) _
	  As clsDsVisaNetBatch

		Try
			Dim colParams As New List(Of String) 'list of parameters
			Dim spParam As SqlParameter 'hold each parameter
			Dim strQuery As String 'the query string

			' assign the query
			strQuery = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], "
			strQuery += "[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], "
			strQuery += "[ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], "
			strQuery += "[ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], "
			strQuery += "[ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			' loop through the parameters
			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					' invalid parameter name
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					 spParam.ParameterName)
				End If

				' add to collection
				If TypeOf spParam.Value Is String Then
					' As in GetDataSetLike, only string values use LIKE, and every other type uses
					' '='.
					colParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " _
					 & spParam.ParameterName)
				Else
					colParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
					 & spParam.ParameterName)
				End If
			Next spParam

			' complete query
			If colParams.Count > 0 Then
				strQuery += " WHERE " & Join(colParams.ToArray(), " AND ")
			End If

			strQuery += " ORDER BY " & CheckOrderBy(strOrderBy)

			Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' add the parameters
				scCommand.Parameters.AddRange(aspParams)

				' create a data adapter to handle it all
				Using daData As New SqlDataAdapter(scCommand)
					Dim dsRet As New clsDsVisaNetBatch()

					' execute the query and fill the dataset
					daData.Fill(dsRet, "VisaNetBatch")

					Return dsRet
				End Using
			End Using
		Catch thrdException As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' some error occured. Bubble it to caller and encapsulate Exception object
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " _
			 & exError.Message, exError)
		End Try
	End Function


	''' <summary>
	''' Return all fields and all records
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDsVisaNetBatch

		Try
			Dim strQuery As String 'the query string

			' assign the query
			strQuery = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], "
			strQuery += "[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], "
			strQuery += "[ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], "
			strQuery += "[ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], "
			strQuery += "[ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' create a data adapter to handle it all
				Using daData As New SqlDataAdapter(scCommand)
					Dim dsRet As New clsDsVisaNetBatch()

					' execute the query and fill the dataset
					daData.Fill(dsRet, "VisaNetBatch")

					Return dsRet
				End Using
			End Using
		Catch thrdException As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' some error occured. Bubble it to caller and encapsulate Exception object
			Throw New ApplicationException("clsDbVisaNetBatch.GetRecord: Error retrieving data from table ""VisaNetBatch"": " & exError.Message, exError)
		End Try
	End Function


	''' <summary>
	''' Return all fields and a specific record
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) _
	  As clsDsVisaNetBatch

		Try
			' Nothing limits the result to one row. Every row that matches all of the parameters
			' is returned.
			Dim colParams As New List(Of String) 'list of parameters
			Dim spParam As SqlParameter 'hold each parameter
			Dim strQuery As String 'the query string

			' assign the query
			strQuery = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], "
			strQuery += "[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], "
			strQuery += "[ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], "
			strQuery += "[ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], "
			strQuery += "[ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			' loop through the parameters
			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					' invalid parameter name
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' add to collection
				colParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			' complete query
			If colParams.Count > 0 Then
				strQuery += " WHERE " & Join(colParams.ToArray(), " AND ")
			End If

			Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' add the parameters
				scCommand.Parameters.AddRange(aspParams)

				' create a data adapter to handle it all
				Using daData As New SqlDataAdapter(scCommand)
					Dim dsRet As New clsDsVisaNetBatch()

					' execute the query and fill the dataset
					daData.Fill(dsRet, "VisaNetBatch")

					Return dsRet
				End Using
			End Using
		Catch thrdException As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' some error occured. Bubble it to caller and encapsulate Exception object
			Throw New ApplicationException("clsDbVisaNetBatch.GetRecord: Error retrieving data from table ""VisaNetBatch"": " & exError.Message, exError)
		End Try
	End Function


	''' <summary>
	''' Return all fields with LIKE values
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) _
	  As clsDsVisaNetBatch

		Try
			Dim colParams As New List(Of String) 'list of parameters
			Dim spParam As SqlParameter 'hold each parameter
			Dim strQuery As String 'the query string

			' assign the base query
			strQuery = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], "
			strQuery += "[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], "
			strQuery += "[ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], "
			strQuery += "[ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], "
			strQuery += "[ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			' loop through the parameters
			For Each spParam In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					' invalid parameter name
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					 spParam.ParameterName)
				End If

				' add to collection
				If TypeOf spParam.Value Is String Then
					colParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " _
					 & spParam.ParameterName)
				Else
					colParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
					 & spParam.ParameterName)
				End If
			Next spParam

			' complete query
			If colParams.Count > 0 Then
				strQuery += " WHERE " & Join(colParams.ToArray(), " AND ")
			End If

			Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' add the parameters
				scCommand.Parameters.AddRange(aspParams)

				' create a data adapter to handle it all
				Using daData As New SqlDataAdapter(scCommand)
					Dim dsRet As New clsDsVisaNetBatch()

					' execute the query and fill the dataset
					daData.Fill(dsRet, "VisaNetBatch")

					Return dsRet
				End Using
			End Using
		Catch thrdException As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' some error occured. Bubble it to caller and encapsulate Exception object
			Throw New ApplicationException("clsDbVisaNetBatch.GetRecord: Error retrieving data from table ""VisaNetBatch"": " _
			 & exError.Message, exError)
		End Try
	End Function


	''' <summary>
	''' Make sure the sort list holds only field names with an optional direction
	''' </summary>
#If False Then
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' A null or empty sort list gives a sort term that leaves the rows in no particular order.
		If String.IsNullOrEmpty(strOrderBy) Then Return "(SELECT NULL)"
		' Because the list is split on commas, a bracketed name that itself contains a comma is
		' cut in two and then rejected.
		For Each strField As String In strOrderBy.Split(","c)
			' Each entry must be a name, optionally bracketed and dotted, followed by an optional
			' ASC or DESC in any case. For example, "dbo.[StoreID] desc" passes, while "ID--" and
			' "ID; SELECT 1" fail.
			If Not Regex.IsMatch(strField.Trim(), "^(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))*(\s+(ASC|DESC))?$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort field: " & strField)
			End If
		Next
		Return strOrderBy
	End Function
#End If

#End Region

#Region "Delete Records"

	''' <summary>
	''' Delete all records
	''' </summary>
	Friend Shared Sub Delete()

		Try
			Dim strQuery As String 'the query string

			' assign the query
			strQuery = "DELETE FROM [VisaNetBatch]"

			' This overload opens its own connection from the settings and uses no transaction.
			' The delete therefore takes effect at once, and no caller's transaction can roll it
			' back.
			Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

				cnConnection.Open()

				Using scCommand As New SqlCommand(strQuery, cnConnection)
					scCommand.CommandTimeout = 15
					scCommand.ExecuteNonQuery()
				End Using

				cnConnection.Close()
			End Using
		Catch thrdException As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' some error occured. Bubble it to caller and encapsulate Exception object
			Throw New ApplicationException("clsDbVisaNetBatch.Delete: Error deleting data from table ""VisaNetBatch"": " & exError.Message, exError)
		End Try
	End Sub


	''' <summary>
	''' Delete all records
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection)

		Try
			Dim strQuery As String 'the query string

			' assign the query
			strQuery = "DELETE FROM [VisaNetBatch]"

			' The caller's connection must already be open. If that connection has a pending local
			' transaction, SqlClient refuses to run a command that is not enlisted in it, so the
			' transaction overload has to be used instead.
			Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.ExecuteNonQuery()
			End Using
		Catch thrdException As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' some error occured. Bubble it to caller and encapsulate Exception object
			Throw New ApplicationException("clsDbVisaNetBatch.Delete: Error deleting data from table ""VisaNetBatch"": " & exError.Message, exError)
		End Try
	End Sub


	''' <summary>
	''' Delete all records
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)

		Try
			Dim strQuery As String 'the query string

			' assign the query
			strQuery = "DELETE FROM [VisaNetBatch]"

			' The rows are removed for good only when the caller commits the transaction. A
			' rollback restores them.
			Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.ExecuteNonQuery()
			End Using
		Catch thrdException As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' some error occured. Bubble it to caller and encapsulate Exception object
			Throw New ApplicationException("clsDbVisaNetBatch.Delete: Error deleting data from table ""VisaNetBatch"": " & exError.Message, exError)
		End Try
	End Sub

#End Region

End Class
