Imports System
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Partial Friend NotInheritable Class clsDbVisaNetBatch

#Region "GetDataTable Overloads"

	''' <summary>
	''' Returns a clsDtVisaNetBatch table object filled with the data retrieved using
	''' the supplied ordering clause, database connection and filtered by the supplied parameters.
	''' </summary>
	''' <param name="strOrderBy">Order By clause</param>
	''' <param name="scConnection">Open SqlConnection object</param>
	''' <param name="aspParams">Paramaters for filtering, these need to be in the
	''' same order as they appear in the WHERE clause, for example, "WHERE [name]=@Name AND [id]=@ID", the Name paramater
	''' should come before the ID parameter</param>
	''' <returns>clsDtVisaNetBatch object</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtVisaNetBatch

		Try

			' Each parameter becomes one "[column] = @param" or "[column] LIKE @param" condition.
			Dim lstWhere As List(Of String) = New List(Of String)()
			Dim prmFilter As SqlParameter
			Dim strSQL As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], " & _
				"[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
				"[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], " & _
				"[ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			For Each prmFilter In aspParams

				' This is checked before any SQL is built, because the name serves as both the
				' column and the placeholder. A Nothing entry in the array fails here with a
				' NullReferenceException, which is wrapped like any other error.
				If Not prmFilter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFilter.ParameterName)
				End If

				' The column name comes from the parameter name, so "@StoreID" filters as
				' "[StoreID] = @StoreID". The name must match a column of VisaNetBatch or the
				' query fails. Trim also strips any trailing '@' characters.
				lstWhere.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)
			Next

			' With no parameters, no WHERE is added and every row of the table is returned.
			' Filters are joined with AND, so each added parameter narrows the result.
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			End If

			' This is appended after the WHERE clause because SQL requires that order. strOrderBy
			' is inserted as text without the keyword, for example "[StoreID], [ID] DESC". An
			' empty string leaves a bare ORDER BY, which fails as a syntax error.
			strSQL &= " ORDER BY " & strOrderBy

			Using scmdNew As New SqlClient.SqlCommand(strSQL, scConnection)
				' The timeout is fifteen seconds, half the SqlCommand default of 30. A slower
				' query raises a timeout SqlException, which is wrapped below.
				scmdNew.CommandTimeout = 15
				' A SqlParameter can belong to only one parameter collection, so each call needs
				' fresh parameter instances. Passing ones already added to another command throws,
				' and that error arrives wrapped by the catch below.
				scmdNew.Parameters.AddRange(aspParams)

				Using sdaNew As New SqlClient.SqlDataAdapter(scmdNew)
					Dim dtRecords As New clsDtVisaNetBatch()
					' Fill opens a closed connection and closes it again afterwards, but leaves an
					' already open one open. The caller owns the connection either way. When no
					' rows match, the result is an empty table, not Nothing.
					sdaNew.Fill(dtRecords)
					Return dtRecords
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			' This catch must stay ahead of the general one so an abort passes through unwrapped
			' instead of being turned into an ApplicationException.
			Throw
		Catch exApp As Exception
			' The original exception is kept as the inner exception, so callers can still reach
			' the SqlException and its error number.
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataTable: Error retrieving data from table ""VisaNetBatch"": " & exApp.Message, exApp)
		End Try
	End Function

	''' <summary>
	''' Returns a clsDtVisaNetBatch table object filled with the data retrieved using
	''' the supplied database connection and filtered by the supplied parameters.
	''' </summary>
	''' <param name="scConnection">Open SqlConnection object</param>
	''' <param name="aspParams">Paramaters for filtering, these need to be in the
	''' same order as they appear in the WHERE clause, for example, "WHERE [name]=@Name AND [id]=@ID", the Name paramater
	''' should come before the ID parameter</param>
	''' <returns>clsDtVisaNetBatch object</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtVisaNetBatch

		Try

			Dim lstWhere As List(Of String) = New List(Of String)()
			Dim prmFilter As SqlParameter
			Dim strSQL As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], " & _
				"[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
				"[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], " & _
				"[ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			For Each prmFilter In aspParams

				If Not prmFilter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFilter.ParameterName)
				End If

				' Only String values get LIKE, so wildcards such as % must be inside the value
				' itself: "ABC%" matches prefixes, and "ABC" without one acts much like equality.
				' Any other type, DBNull included, takes the = branch. Under SQL Server's default
				' ANSI_NULLS setting, "= NULL" matches no row.
				If TypeOf prmFilter.Value Is String Then
					lstWhere.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] LIKE " & prmFilter.ParameterName)
				Else
					lstWhere.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)
				End If

			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			End If

			' There is no ORDER BY in this overload, so SQL Server does not guarantee the row
			' order.
			Using scmdNew As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdNew.CommandTimeout = 15
				scmdNew.Parameters.AddRange(aspParams)

				Using sdaNew As New SqlClient.SqlDataAdapter(scmdNew)
					Dim dtRecords As New clsDtVisaNetBatch()
					sdaNew.Fill(dtRecords)
					Return dtRecords
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch exApp As Exception
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataTable: Error retrieving data from table ""VisaNetBatch"": " & exApp.Message, exApp)
		End Try
	End Function

	''' <summary>
	''' Returns a clsDtVisaNetBatch table object filled with the data retrieved using
	''' the supplied ordering clause, database connection and filtered by the supplied parameters.
	''' </summary>
	''' <param name="strOrderBy">Order By clause</param>
	''' <param name="scConnection">Open SqlConnection object</param>
	''' <param name="aspParams">Paramaters for filtering, these need to be in the
	''' same order as they appear in the WHERE clause, for example, "WHERE [name]=@Name AND [id]=@ID", the Name paramater
	''' should come before the ID parameter</param>
	''' <returns>clsDtVisaNetBatch object</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtVisaNetBatch

		Try

			Dim lstWhere As List(Of String) = New List(Of String)()
			Dim prmFilter As SqlParameter
			Dim strSQL As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], " & _
				"[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
				"[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], " & _
				"[ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			For Each prmFilter In aspParams

				If Not prmFilter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFilter.ParameterName)
				End If

				If TypeOf prmFilter.Value Is String Then
					lstWhere.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] LIKE " & prmFilter.ParameterName)
				Else
					lstWhere.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)
				End If

			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			End If

			strSQL &= " ORDER BY " & strOrderBy

			Using scmdNew As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdNew.CommandTimeout = 15
				scmdNew.Parameters.AddRange(aspParams)

				Using sdaNew As New SqlClient.SqlDataAdapter(scmdNew)
					Dim dtRecords As New clsDtVisaNetBatch()
					sdaNew.Fill(dtRecords)
					Return dtRecords
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch exApp As Exception
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataTable: Error retrieving data from table ""VisaNetBatch"": " & exApp.Message, exApp)
		End Try
	End Function

#End Region

#Region "GetDataSet Overloads"

	''' <summary>
	''' Returns a clsDsVisaNetBatch object filled with the data retrieved using the 
	''' supplied database connection.
	''' </summary>
	''' <param name="scConnection">Open SqlConnection object</param>
	''' <returns>clsDsVisaNetBatch object</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsVisaNetBatch

		Try
			Dim strSQL As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], " & _
				"[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
				"[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], " & _
				"[ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			' There is no ORDER BY here, so the row order is whatever the server returns.
			Using scmdNew As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdNew.CommandTimeout = 15

				Using sdaNew As New SqlClient.SqlDataAdapter(scmdNew)
					Dim dsDataSet As New clsDsVisaNetBatch
					' The source table name "VisaNetBatch" maps the result onto the dataset's
					' table of that name. With a different name, Fill would add a new untyped
					' table and leave the typed one empty.
					sdaNew.Fill(dsDataSet, "VisaNetBatch")
					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch exApp As Exception
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & exApp.Message, exApp)
		End Try
	End Function

	''' <summary>
	''' Returns a clsDsVisaNetBatch object filled with the data retrieved using the 
	''' supplied ordering clause and database connection.
	''' </summary>
	''' <param name="strOrderBy">Order By clause, not including the ORDER BY</param>
	''' <param name="scConnection">Open SqlConnection object</param>
	''' <returns>clsDsVisaNetBatch object</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsVisaNetBatch

		Try
			' ORDER BY sits in the same literal because this overload has no WHERE clause.
			' strOrderBy carries only the column list.
			Dim strSQL As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], " & _
				"[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
				"[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], " & _
				"[ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch] " & _
				"ORDER BY " & strOrderBy

			Using scmdNew As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdNew.CommandTimeout = 15

				Using sdaNew As New SqlClient.SqlDataAdapter(scmdNew)
					Dim dsDataSet As New clsDsVisaNetBatch
					sdaNew.Fill(dsDataSet, "VisaNetBatch")
					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch exApp As Exception
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & exApp.Message, exApp)
		End Try
	End Function

	''' <summary>
	''' Returns a clsDsVisaNetBatch object filled with the data retrieved using the 
	''' supplied database connection and paramaters.
	''' </summary>
	''' <param name="scConnection">Open SqlConnection object</param>
	''' <param name="aspParams">Paramaters for filtering, these need to be in the
	''' same order as they appear in the WHERE clause, for example, "WHERE [name]=@Name AND [id]=@ID", the Name paramater
	''' should come before the ID parameter</param>
	''' <returns>clsDsVisaNetBatch object</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsVisaNetBatch

		Try

			Dim lstWhere As List(Of String) = New List(Of String)()
			Dim prmFilter As SqlParameter
			Dim strSQL As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], " & _
				"[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
				"[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], " & _
				"[ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			For Each prmFilter In aspParams

				If Not prmFilter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFilter.ParameterName)
				End If

				' This overload uses exact match only: String values are compared with = as well,
				' so % in a value is matched literally.
				lstWhere.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			End If

			Using scmdNew As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdNew.CommandTimeout = 15
				scmdNew.Parameters.AddRange(aspParams)

				Using sdaNew As New SqlClient.SqlDataAdapter(scmdNew)
					Dim dsDataSet As New clsDsVisaNetBatch
					sdaNew.Fill(dsDataSet, "VisaNetBatch")
					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch exApp As Exception
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & exApp.Message, exApp)
		End Try
	End Function

	''' <summary>
	''' Returns a clsDsVisaNetBatch object filled with the data retrieved using the 
	''' supplied ordering clause, database connection and paramaters.
	''' </summary>
	''' <param name="strOrderBy">Order By clause, not including the ORDER BY</param>
	''' <param name="scConnection">Open SqlConnection object</param>
	''' <param name="aspParams">Paramaters for filtering, these need to be in the
	''' same order as they appear in the WHERE clause, for example, "WHERE [name]=@Name AND [id]=@ID", the Name paramater
	''' should come before the ID parameter</param>
	''' <returns>clsDsVisaNetBatch object</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsVisaNetBatch

		Try

			Dim lstWhere As List(Of String) = New List(Of String)()
			Dim prmFilter As SqlParameter
			Dim strSQL As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], " & _
				"[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
				"[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], " & _
				"[ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			For Each prmFilter In aspParams

				If Not prmFilter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFilter.ParameterName)
				End If

				lstWhere.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			End If

			strSQL &= " ORDER BY " & strOrderBy

			Using scmdNew As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdNew.CommandTimeout = 15
				scmdNew.Parameters.AddRange(aspParams)

				Using sdaNew As New SqlClient.SqlDataAdapter(scmdNew)
					Dim dsDataSet As New clsDsVisaNetBatch
					sdaNew.Fill(dsDataSet, "VisaNetBatch")
					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch exApp As Exception
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & exApp.Message, exApp)
		End Try
	End Function


	''' <summary>
	''' Returns a clsDsVisaNetBatch object filled with the data retrieved using the 
	''' supplied database connection and paramaters.
	''' </summary>
	''' <param name="scConnection">Open SqlConnection object</param>
	''' <param name="aspParams">Paramaters for filtering, these need to be in the
	''' same order as they appear in the WHERE clause, for example, "WHERE [name]=@Name AND [id]=@ID", the Name paramater
	''' should come before the ID parameter</param>
	''' <returns>clsDsVisaNetBatch object</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsVisaNetBatch

		Try

			Dim lstWhere As List(Of String) = New List(Of String)()
			Dim prmFilter As SqlParameter
			Dim strSQL As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], " & _
				"[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
				"[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], " & _
				"[ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			For Each prmFilter In aspParams

				If Not prmFilter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFilter.ParameterName)
				End If

				If TypeOf prmFilter.Value Is String Then
					lstWhere.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] LIKE " & prmFilter.ParameterName)
				Else
					lstWhere.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)
				End If

			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			End If

			Using scmdNew As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdNew.CommandTimeout = 15
				scmdNew.Parameters.AddRange(aspParams)

				Using sdaNew As New SqlClient.SqlDataAdapter(scmdNew)
					Dim dsDataSet As New clsDsVisaNetBatch
					sdaNew.Fill(dsDataSet, "VisaNetBatch")
					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch exApp As Exception
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & exApp.Message, exApp)
		End Try
	End Function

	''' <summary>
	''' Returns a clsDsVisaNetBatch object filled with the data retrieved using the 
	''' supplied ordering clause, database connection and paramaters.
	''' </summary>
	''' <param name="strOrderBy">Order By clause, not including the ORDER BY</param>
	''' <param name="scConnection">Open SqlConnection object</param>
	''' <param name="aspParams">Paramaters for filtering, these need to be in the
	''' same order as they appear in the WHERE clause, for example, "WHERE [name]=@Name AND [id]=@ID", the Name paramater
	''' should come before the ID parameter</param>
	''' <returns>clsDsVisaNetBatch object</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsVisaNetBatch

		Try

			Dim lstWhere As List(Of String) = New List(Of String)()
			Dim prmFilter As SqlParameter
			Dim strSQL As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], " & _
				"[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
				"[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], " & _
				"[ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			For Each prmFilter In aspParams

				If Not prmFilter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFilter.ParameterName)
				End If

				If TypeOf prmFilter.Value Is String Then
					lstWhere.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] LIKE " & prmFilter.ParameterName)
				Else
					lstWhere.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)
				End If

			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			End If

			strSQL &= " ORDER BY " & strOrderBy

			Using scmdNew As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdNew.CommandTimeout = 15
				scmdNew.Parameters.AddRange(aspParams)

				Using sdaNew As New SqlClient.SqlDataAdapter(scmdNew)
					Dim dsDataSet As New clsDsVisaNetBatch
					sdaNew.Fill(dsDataSet, "VisaNetBatch")
					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch exApp As Exception
			Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & exApp.Message, exApp)
		End Try
	End Function

#End Region

#Region "GetRecord Overloads"

	''' <summary>
	''' Returns a clsDsVisaNetBatch object filled with the data retrieved using the 
	''' supplied database connection.
	''' </summary>
	''' <param name="scConnection">Open SqlConnection object</param>
	''' <returns>clsDsVisaNetBatch object</returns>
	''' <remarks></remarks>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection) As clsDsVisaNetBatch

		' No filter is applied, so this returns every row of the table, just like
		' GetDataSet(scConnection).
		Try
			Dim strSQL As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], " & _
				"[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
				"[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], " & _
				"[ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			Using scmdNew As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdNew.CommandTimeout = 15

				Using sdaNew As New SqlClient.SqlDataAdapter(scmdNew)
					Dim dsDataSet As New clsDsVisaNetBatch
					sdaNew.Fill(dsDataSet, "VisaNetBatch")
					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch exApp As Exception
			Throw New ApplicationException("clsDbVisaNetBatch.GetRecord: Error retrieving data from table ""VisaNetBatch"": " & exApp.Message, exApp)
		End Try
	End Function

	''' <summary>
	''' Returns a clsDsVisaNetBatch object filled with the data retrieved using the 
	''' supplied database connection and paramaters.
	''' </summary>
	''' <param name="scConnection">Open SqlConnection object</param>
	''' <param name="aspParams">Paramaters for filtering, these need to be in the
	''' same order as they appear in the WHERE clause, for example, "WHERE [name]=@Name AND [id]=@ID", the Name paramater
	''' should come before the ID parameter</param>
	''' <returns>clsDsVisaNetBatch object</returns>
	''' <remarks></remarks>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsVisaNetBatch

		Try

			Dim lstWhere As List(Of String) = New List(Of String)()
			Dim prmFilter As SqlParameter
			Dim strSQL As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], " & _
				"[RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
				"[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], " & _
				"[ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] FROM [VisaNetBatch]"

			For Each prmFilter In aspParams

				If Not prmFilter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFilter.ParameterName)
				End If

				' Exact match only: unlike the Like methods, String values are compared with =
				' here as well.
				lstWhere.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			End If

			Using scmdNew As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdNew.CommandTimeout = 15
				scmdNew.Parameters.AddRange(aspParams)

				Using sdaNew As New SqlClient.SqlDataAdapter(scmdNew)
					Dim dsDataSet As New clsDsVisaNetBatch
					sdaNew.Fill(dsDataSet, "VisaNetBatch")
					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch exApp As Exception
			Throw New ApplicationException("clsDbVisaNetBatch.GetRecord: Error retrieving data from table ""VisaNetBatch"": " & exApp.Message, exApp)
		End Try
	End Function

#End Region

End Class
