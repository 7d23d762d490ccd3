Imports System.Data.SqlClient

#Region " class clsDbStore "

Partial Friend NotInheritable Class clsDbStore

#Region " Methods - Public Shared "


#Region " Method - Public Shared GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtStore "

	''' <summary>
	''' Retrieves a populated clsDtStore object, given a valid SQL connection, SQL parameter objects, and a 'ORDER BY' clause.
	''' </summary>
	''' <param name="strOrderBy">Valid SQL 'ORDER BY' clause (without the words themselves)</param>
	''' <param name="scConnection">Open SqlConnection object, with valid connection to a RMS Inventory database</param>
	''' <param name="aspParams">SqlParameter objects to filter the resultset.  Should match the parameter names (and outer-joined with 'AND') in the SELECT statement</param>
	''' <returns>Populated clsDtStore object.  To check for a non-null return, use:  If Not objMyObject Is Nothing Then ...</returns>
	Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtStore

		Try
			Dim lstWhereParams As New List(Of String)

			' This column list is repeated in every method of the class. Changing one copy
			' leaves the typed results differing between loaders.
			Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"
			Dim prmParam As SqlParameter
			' Passing Nothing explicitly instead of no arguments fails here, before any query
			' runs.
			For Each prmParam In aspParams
				' Without the leading '@' the condition would read "[Region] = Region", which
				' compares the column with itself and keeps every row with a non-null value
				' instead of filtering.
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If

				' Trim removes every leading and trailing '@', so "@StoreCode" gives
				' "[StoreCode] = @StoreCode". The parameter name must therefore match a column
				' of [Store]; otherwise the server rejects the statement and the error
				' surfaces as the ApplicationException below.
				lstWhereParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
			Next prmParam

			' No arguments give an empty array and no WHERE, so every row of [Store] comes
			' back.
			If lstWhereParams.Count > 0 Then
				' All conditions must hold. With "@Region" and "@Inactive" the text becomes "
				' WHERE [Region] = @Region AND [Inactive] = @Inactive".
				strSQL &= " WHERE " & Join(lstWhereParams.ToArray, " AND ")
			End If

			' strOrderBy is appended as given, after any WHERE. An empty string or Nothing
			' leaves a bare "ORDER BY", which the server rejects. For example, "[Name], [ID]
			' DESC" gives "... ORDER BY [Name], [ID] DESC".
			strSQL &= " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSQL, scConnection)
				' The limit is in seconds. A query running longer than 15 seconds ends with a
				' timeout SqlException, which is wrapped below.
				cmdSelect.CommandTimeout = 15
				' The caller's SqlParameter objects are attached to this command. A
				' SqlParameter can belong to only one collection at a time, so callers should
				' build new ones for each call.
				cmdSelect.Parameters.AddRange(aspParams)
				Using adSelect As New SqlDataAdapter(cmdSelect)
					Dim dtData As New clsDtStore
					' Fill matches result columns to the typed table's columns by name, so the
					' SELECT list and clsDtStore must keep the same names. Fill also opens a
					' closed connection and closes it again afterwards.
					adSelect.Fill(dtData)
					' Returning inside Using still disposes the command and the adapter. The
					' table stays usable because its rows are already loaded.
					Return dtData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The "GetDataTable" prefix is used by all three clsDtStore loaders in this class,
			' so the stack trace shows which one failed.
			Throw New ApplicationException("clsDbStore.GetDataTable: Error retrieving data from table ""Store"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " Method - Public Shared GetDataTableLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtStore "

	''' <summary>
	''' Retrieves a populated clsDtStore object, using the supplied SqlParameters which may contain '%' wildcards.
	''' </summary>
	''' <param name="scConnection">Open SqlConnection object, with valid connection to a RMS Inventory database</param>
	''' <param name="aspParams">SqlParameter objects to filter the resultset.  Should match the parameter names (and outer-joined with 'AND') in the SELECT statement</param>
	''' <returns>Populated clsDtStore object.  To check for a non-null return, use:  If Not objMyObject Is Nothing Then ...</returns>
	''' <remarks>
	''' To use LIKE conditions in SqlParameters, include '%' characters in string parameter values.
	''' </remarks>
	Friend Shared Function GetDataTableLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtStore

		Try
			Dim lstWhereParams As New List(Of String)

			' This matches GetDataTableSort except that String values take LIKE and no ORDER
			' BY is added, so row order is whatever the server returns.
			Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"
			Dim prmParam As SqlParameter
			For Each prmParam In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If

				' A String value always takes LIKE, even when it is empty or has no '%'. In
				' LIKE, '_' and '[' are wildcards too, so the value "A_1" also matches "AB1".
				If TypeOf (prmParam.Value) Is String Then
					lstWhereParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
				Else
					' Every non-String value lands here, including Nothing and DBNull. "=
					' NULL" matches no rows under the default ANSI_NULLS setting.
					lstWhereParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
				End If
			Next prmParam

			If lstWhereParams.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhereParams.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adSelect As New SqlDataAdapter(cmdSelect)
					Dim dtData As New clsDtStore
					adSelect.Fill(dtData)
					Return dtData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbStore.GetDataTable: Error retrieving data from table ""Store"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " Method - Public Shared GetDataTableLikeSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtStore "

	''' <summary>
	''' Retrieves a populated clsDtStore object, using the supplied SqlParameters and 'ORDER BY' clauses.
	''' </summary>
	''' <param name="strOrderBy">Valid SQL 'ORDER BY' clause (without the words themselves)</param>
	''' <param name="scConnection">Open SqlConnection object, with valid connection to a RMS Inventory database</param>
	''' <param name="aspParams">SqlParameter objects to filter the resultset.  Should match the parameter names (and outer-joined with 'AND') in the SELECT statement</param>
	''' <returns>Populated clsDtStore object.  To check for a non-null return, use:  If Not objMyObject Is Nothing Then ...</returns>
	Friend Shared Function GetDataTableLikeSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtStore

		Try
			Dim lstWhereParams As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"
			Dim prmParam As SqlParameter
			For Each prmParam In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If

				' As in GetDataTableLike: String values take LIKE, and all other values,
				' including Nothing, take "=".
				If TypeOf (prmParam.Value) Is String Then
					lstWhereParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
				Else
					lstWhereParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
				End If
			Next prmParam

			If lstWhereParams.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhereParams.ToArray, " AND ")
			End If

			' The same rule as in GetDataTableSort applies: an empty strOrderBy leaves a bare
			' "ORDER BY" and the statement fails.
			strSQL &= " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adSelect As New SqlDataAdapter(cmdSelect)
					Dim dtData As New clsDtStore
					adSelect.Fill(dtData)
					Return dtData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbStore.GetDataTable: Error retrieving data from table ""Store"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " Method - Public Shared GetDataSet(scConnection As SqlConnection) As clsDsStore "

	''' <summary>
	''' Retrieves a populated clsDsStore object, given a valid SQL connection.
	''' </summary>
	''' <param name="scConnection">Open SqlConnection object, with valid connection to a RMS Inventory database</param>
	''' <returns>Populated clsDsStore object.  To check for a non-null return, use:  If Not objMyObject Is Nothing Then ...</returns>
	Friend Shared Function GetDataSet(scConnection As SqlConnection) As clsDsStore

		Try
			' With no WHERE and no ORDER BY, every row of [Store] comes back in whatever order
			' the server returns, which can differ between calls.
			Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"

			Using cmdSelect As New SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				Using adSelect As New SqlDataAdapter(cmdSelect)
					Dim dstData As New clsDsStore
					' Rows go into the data set's table named "Store". If clsDsStore names its
					' typed table differently, Fill adds a separate table instead of filling
					' the typed one.
					adSelect.Fill(dstData, "Store")
					Return dstData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbStore.GetDataSet: Error retrieving data from table ""Store"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " Method - Public Shared GetDataSetSort(strOrderBy As String, scConnection As SqlConnection) As clsDsStore "

	''' <summary>
	''' Retrieves a populated clsDsStore object, given a valid SQL connection and 'ORDER BY' clause.
	''' </summary>
	''' <param name="strOrderBy">Valid SQL 'ORDER BY' clause (without the words themselves)</param>
	''' <param name="scConnection">Open SqlConnection object, with valid connection to a RMS Inventory database</param>
	''' <returns>Populated clsDsStore object.  To check for a non-null return, use:  If Not objMyObject Is Nothing Then ...</returns>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection) As clsDsStore

		Try
			' ORDER BY follows FROM directly because there is no filter. An empty strOrderBy
			' makes the statement fail.
			Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store] ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				Using adSelect As New SqlDataAdapter(cmdSelect)
					Dim dstData As New clsDsStore
					adSelect.Fill(dstData, "Store")
					Return dstData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbStore.GetDataSet: Error retrieving data from table ""Store"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " Method - Public Shared GetDataSet(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsStore "

	''' <summary>
	''' Retrieves a populated clsDsStore object, given a valid SQL connection and SQL parameter objects.
	''' </summary>
	''' <param name="scConnection">Open SqlConnection object, with valid connection to a RMS Inventory database</param>
	''' <param name="aspParams">SqlParameter objects to filter the resultset.  Should match the parameter names (and outer-joined with 'AND') in the SELECT statement</param>
	''' <returns>Populated clsDsStore object.  To check for a non-null return, use:  If Not objMyObject Is Nothing Then ...</returns>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsStore

		Try
			Dim lstWhereParams As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"
			Dim prmParam As SqlParameter
			For Each prmParam In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If

				' This is an exact match for every value type, String included, so '%' in a
				' value is compared literally.
				lstWhereParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
			Next prmParam

			If lstWhereParams.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhereParams.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adSelect As New SqlDataAdapter(cmdSelect)
					Dim dstData As New clsDsStore
					adSelect.Fill(dstData, "Store")
					Return dstData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbStore.GetDataSet: Error retrieving data from table ""Store"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " Method - Public Shared GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsStore "

	''' <summary>
	''' Retrieves a populated clsDsStore object, given a valid SQL connection, SQL parameter objects, and a 'ORDER BY' clause.
	''' </summary>
	''' <param name="strOrderBy">Valid SQL 'ORDER BY' clause (without the words themselves)</param>
	''' <param name="scConnection">Open SqlConnection object, with valid connection to a RMS Inventory database</param>
	''' <param name="aspParams">SqlParameter objects to filter the resultset.  Should match the parameter names (and outer-joined with 'AND') in the SELECT statement</param>
	''' <returns>Populated clsDsStore object.  To check for a non-null return, use:  If Not objMyObject Is Nothing Then ...</returns>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsStore

		Try
			Dim lstWhereParams As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"
			Dim prmParam As SqlParameter
			For Each prmParam In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If

				' This is an exact match as in GetDataSet; only ORDER BY is added below.
				lstWhereParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
			Next prmParam

			If lstWhereParams.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhereParams.ToArray, " AND ")
			End If

			' As in GetDataTableSort, strOrderBy is appended after the WHERE and must not be
			' empty.
			strSQL &= " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adSelect As New SqlDataAdapter(cmdSelect)
					Dim dstData As New clsDsStore
					adSelect.Fill(dstData, "Store")
					Return dstData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbStore.GetDataSet: Error retrieving data from table ""Store"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " Method - Public Shared GetDataSetLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsStore "

	''' <summary>
	''' Retrieves a populated clsDsStore object, using the supplied SqlParameters which may contain '%' wildcards.
	''' </summary>
	''' <param name="scConnection">Open SqlConnection object, with valid connection to a RMS Inventory database</param>
	''' <param name="aspParams">SqlParameter objects to filter the resultset.  Should match the parameter names (and outer-joined with 'AND') in the SELECT statement</param>
	''' <returns>Populated clsDsStore object.  To check for a non-null return, use:  If Not objMyObject Is Nothing Then ...</returns>
	''' <remarks>
	''' To use LIKE conditions in SqlParameters, include '%' characters in string parameter values.
	''' </remarks>
	Friend Shared Function GetDataSetLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsStore

		Try
			Dim lstWhereParams As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"
			Dim prmParam As SqlParameter
			For Each prmParam In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If

				' As in GetDataTableLike: String values take LIKE, and all others take "=".
				If TypeOf (prmParam.Value) Is String Then
					lstWhereParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
				Else
					lstWhereParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
				End If
			Next prmParam

			If lstWhereParams.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhereParams.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adSelect As New SqlDataAdapter(cmdSelect)
					Dim dstData As New clsDsStore
					adSelect.Fill(dstData, "Store")
					Return dstData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbStore.GetDataSet: Error retrieving data from table ""Store"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " Method - Public Shared GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsStore "

	''' <summary>
	''' Retrieves a populated clsDsStore object, using the supplied SqlParameters and 'ORDER BY' clauses.
	''' </summary>
	''' <param name="strOrderBy">Valid SQL 'ORDER BY' clause (without the words themselves)</param>
	''' <param name="scConnection">Open SqlConnection object, with valid connection to a RMS Inventory database</param>
	''' <param name="aspParams">SqlParameter objects to filter the resultset.  Should match the parameter names (and outer-joined with 'AND') in the SELECT statement</param>
	''' <returns>Populated clsDsStore object.  To check for a non-null return, use:  If Not objMyObject Is Nothing Then ...</returns>
	Friend Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsStore

		Try
			Dim lstWhereParams As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"
			Dim prmParam As SqlParameter
			For Each prmParam In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If

				' As in GetDataTableLike: String values take LIKE, and all others take "=".
				If TypeOf (prmParam.Value) Is String Then
					lstWhereParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
				Else
					lstWhereParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
				End If
			Next prmParam

			If lstWhereParams.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhereParams.ToArray, " AND ")
			End If

			' As in GetDataTableSort, strOrderBy is appended after the WHERE and must not be
			' empty.
			strSQL &= " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adSelect As New SqlDataAdapter(cmdSelect)
					Dim dstData As New clsDsStore
					adSelect.Fill(dstData, "Store")
					Return dstData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbStore.GetDataSet: Error retrieving data from table ""Store"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " Method - Public Shared GetRecord(scConnection As SqlConnection) As clsDsStore "

	''' <summary>
	''' Obsolete - Returns recordset from specified table as clsDsStore object.  Use 'GetDataSet' instead.
	''' </summary>
	Friend Shared Function GetRecord(scConnection As SqlConnection) As clsDsStore

		Try
			' This returns the same rows as GetDataSet(scConnection), unordered.
			Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"
			Using cmdSelect As New SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				Using adSelect As New SqlDataAdapter(cmdSelect)
					Dim dstData As New clsDsStore
					adSelect.Fill(dstData, "Store")
					Return dstData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' This prefix differs from GetDataSet's, so a failure here can be traced to this
			' method.
			Throw New ApplicationException("clsDbStore.GetRecord: Error retrieving data from table ""Store"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#Region " Method - Public Shared GetRecord(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsStore "

	''' <summary>
	''' Obsolete - Returns recordset from specified table as clsDsStore object.  Use 'GetDataSet' instead.
	''' </summary>
	Friend Shared Function GetRecord(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsStore

		Try
			Dim lstWhereParams As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"
			Dim prmParam As SqlParameter
			For Each prmParam In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If

				' This is an exact match as in GetDataSet, so it returns the same rows that
				' GetDataSet returns for these parameters.
				lstWhereParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
			Next prmParam

			If lstWhereParams.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhereParams.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adSelect As New SqlDataAdapter(cmdSelect)
					Dim dstData As New clsDsStore
					adSelect.Fill(dstData, "Store")
					Return dstData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbStore.GetRecord: Error retrieving data from table ""Store"": " & ex.Message, ex)

		End Try
	End Function

#End Region

#End Region

End Class

#End Region
