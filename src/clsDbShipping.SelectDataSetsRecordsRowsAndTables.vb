Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbShipping

#Region "Fill DataSet"

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Populates a dataset with the rows from the data table
	''' that meet the search condition 
	''' using the where statement with the LIKE operator
	''' </summary>
	''' <returns>clsDsShipping</returns>
	''' ----------------------------------------------------------------------------
	Friend Shared Function GetDataSetLikeSort( _
		strOrderBy As String, _
		ByVal ParamArray aspParams As SqlParameter() _
		) As clsDsShipping

		' Fills with every Shipping row that matches the parameters, then sorts. A string value is
		' matched with LIKE and any other value with equality.
		Try
			Dim strCommandText As String
			Dim acolParams As New List(Of String)

			'Build the Select Command Text
			strCommandText = "SELECT [ID], [StoreID], [ServiceID], " & _
				"[TransactionNumber], [OrderHistoryID], " & _
				"[Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], " & _
				"[Company], [Address], [Address2], [City], [State], [Zip], " & _
				"[Country], [EmailAddress], [Status], [CODReturnTrackingNumber], " & _
				"[PackagingDate], [NetShipCost], [CarrierName], [ServiceName], " & _
				"[TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], " & _
				"[PhoneNumber], [FaxNumber] " & _
				"FROM [Shipping]"

			' Build the Where Statement
			For Each lParameter As SqlParameter In aspParams

				' The column name is the parameter name with '@' trimmed from both ends, so
				' "@City" filters [City]. The name must spell a Shipping column exactly.
				If Not (lParameter.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " _
						& lParameter.ParameterName)
				End If

				' The value is passed unchanged, so the caller supplies any wildcards. For @Name =
				' "Smith%" this adds "[Name] LIKE @Name". Without a wildcard LIKE acts close to
				' equality, but '_' and '[' in the value still act as pattern characters.
				If TypeOf lParameter.Value Is System.String Then
					acolParams.Add( _
						"[" & lParameter.ParameterName.Trim("@"c) & "] LIKE " _
						& lParameter.ParameterName _
						)
				Else
					acolParams.Add( _
						"[" & lParameter.ParameterName.Trim("@"c) & "] = " _
						& lParameter.ParameterName _
						)
				End If
			Next

			' With no parameters no WHERE is added and every row of Shipping is read. Two
			' parameters give, for example, "WHERE [Name] LIKE @Name AND [StoreID] = @StoreID".
			If acolParams.Count > 0 Then
				strCommandText &= " WHERE " & Join(acolParams.ToArray, " AND ")
			End If

			'Only column names, brackets, commas and sort keywords are allowed in the sort
			ValidateOrderByClause(strOrderBy)

			'Add Order By Clause
			If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then
				strCommandText &= " ORDER BY " & strOrderBy
			End If

			' Each call opens its own connection, and Using disposes it even when the fill throws.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				'Open the connection
				scConnection.Open()

				' The timeout is 15 seconds, half of the 30 second default. A slower query fails
				' with a SqlException that is wrapped below. The caller's SqlParameter objects are
				' attached to this command. A parameter can belong to only one parameter
				' collection, so passing the same objects to a second command throws.
				Using cmdCommand As New SqlCommand(strCommandText, scConnection)

					'Set the command timeout
					cmdCommand.CommandTimeout = 15

					'Add the where parameters
					cmdCommand.Parameters.AddRange( _
					 aspParams _
					 )

					Using daAdapter As New SqlDataAdapter(cmdCommand)

						' Fill writes into the table named "Shipping". That name must match the
						' typed table of clsDsShipping, otherwise Fill adds a separate untyped
						' table. No matching rows leave the table empty; the result is not
						' Nothing.
						GetDataSetLikeSort = New clsDsShipping

						'Fill the data set
						daAdapter.Fill(GetDataSetLikeSort, "Shipping")

					End Using

				End Using

				'Close the Connection
				scConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException
			' The abort is rethrown as it is so the caller sees the abort type, not an
			' ApplicationException. Every other error is wrapped, with the original kept as
			' InnerException.
			Throw
		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbShipping.GetDataSet: Error retrieving data from " & _
			 "table ""Shipping"": " & _
			 ex.Message, ex)

		End Try

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Populates a dataset with the records that match the PrimaryKey(s)
	''' </summary>
	''' <returns>clsDsShipping</returns>
	''' ----------------------------------------------------------------------------
	Friend Shared Function GetDataSet(intID As Integer) As clsDsShipping

		' Fills with the single row whose ID equals intID, or leaves the table empty when there is
		' none.
		Try
			Dim strCommandText As String

			'Build the Select Command Text
			strCommandText = "SELECT [ID], [StoreID], [ServiceID], " & _
				"[TransactionNumber], [OrderHistoryID], " & _
				"[Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], " & _
				"[Company], [Address], [Address2], [City], [State], [Zip], " & _
				"[Country], [EmailAddress], [Status], [CODReturnTrackingNumber], " & _
				"[PackagingDate], [NetShipCost], [CarrierName], [ServiceName], " & _
				"[TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], " & _
				"[PhoneNumber], [FaxNumber] " & _
				"FROM [Shipping] " & _
				"WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				'Open the connection
				scConnection.Open()

				Using cmdCommand As New SqlCommand(strCommandText, scConnection)

					'Set the command timeout
					cmdCommand.CommandTimeout = 15

					'Add the where parameters
					cmdCommand.Parameters.AddWithValue("@ID", intID)

					Using daAdapter As New SqlDataAdapter(cmdCommand)

						GetDataSet = New clsDsShipping

						'Fill the data set
						daAdapter.Fill(GetDataSet, "Shipping")

					End Using

				End Using

				'Close the Connection
				scConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbShipping.GetDataSet: Error retrieving data from " & _
			 "table ""Shipping"": " & _
			 ex.Message, ex)

		End Try

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Populates a dataset with the records that match the PrimaryKey(s)
	''' </summary>
	''' <returns>clsDsShipping</returns>
	''' ----------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(strOrderBy As String, intID As Integer) As clsDsShipping

		' The sort is checked before any connection is opened, so an invalid sort fails without a
		' database round trip.
		Try
			Dim strCommandText As String

			'Only column names, brackets, commas and sort keywords are allowed in the sort
			ValidateOrderByClause(strOrderBy)

			'Build the Select Command Text with the order by clause
			strCommandText = "SELECT [ID], [StoreID], [ServiceID], " & _
				"[TransactionNumber], [OrderHistoryID], " & _
				"[Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], " & _
				"[Company], [Address], [Address2], [City], [State], [Zip], " & _
				"[Country], [EmailAddress], [Status], [CODReturnTrackingNumber], " & _
				"[PackagingDate], [NetShipCost], [CarrierName], [ServiceName], " & _
				"[TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], " & _
				"[PhoneNumber], [FaxNumber] " & _
				"FROM [Shipping] " & _
				"WHERE [ID] = @ID"

			If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then
				strCommandText &= " ORDER BY " & strOrderBy
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				'Open the connection
				scConnection.Open()

				Using cmdCommand As New SqlCommand(strCommandText, scConnection)

					'Set the command timeout
					cmdCommand.CommandTimeout = 15

					'Add the where parameters
					cmdCommand.Parameters.AddWithValue("@ID", intID)

					Using daAdapter As New SqlDataAdapter(cmdCommand)

						GetDataSetSort = New clsDsShipping

						'Fill the data set
						daAdapter.Fill(GetDataSetSort, "Shipping")

					End Using

				End Using

				'Close the Connection
				scConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbShipping.GetDataSet: Error retrieving data from " & _
			 "table ""Shipping"": " & _
			 ex.Message, ex)

		End Try

	End Function

#End Region

#Region "Fill Record"

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Populates a dataset with the record that matchs the PrimaryKey(s).
	''' </summary>
	''' <returns>clsDsShipping</returns>
	''' ----------------------------------------------------------------------------
	Friend Shared Function GetRecord(intID As Integer) As clsDsShipping

		' Fills a data set with the single row whose ID equals intID.
		Try
			Dim strCommandText As String

			'Build the Select Command Text
			strCommandText = "SELECT [ID], [StoreID], [ServiceID], " & _
				"[TransactionNumber], [OrderHistoryID], " & _
				"[Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], " & _
				"[Company], [Address], [Address2], [City], [State], [Zip], " & _
				"[Country], [EmailAddress], [Status], [CODReturnTrackingNumber], " & _
				"[PackagingDate], [NetShipCost], [CarrierName], [ServiceName], " & _
				"[TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], " & _
				"[PhoneNumber], [FaxNumber] " & _
				"FROM [Shipping] " & _
				"WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				'Open the connection
				scConnection.Open()

				Using cmdCommand As New SqlCommand(strCommandText, scConnection)

					'Set the command timeout
					cmdCommand.CommandTimeout = 15

					'Add the where parameters
					cmdCommand.Parameters.AddWithValue("@ID", intID)

					Using daAdapter As New SqlDataAdapter(cmdCommand)

						GetRecord = New clsDsShipping

						'Fill the data set
						daAdapter.Fill(GetRecord, "Shipping")

					End Using

				End Using

				'Close the Connection
				scConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbShipping.GetRecord: Error retrieving data from " & _
			 "table ""Shipping"": " & _
			 ex.Message, ex)

		End Try

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Populates a dataset with the rows from the data table
	''' that meet the search condition.
	''' </summary>
	''' <returns>clsDsShipping</returns>
	''' ----------------------------------------------------------------------------
	Friend Shared Function GetRecord(ParamArray aspParams As SqlParameter()) As clsDsShipping

		' Every parameter is matched with equality, strings included. GetRecordLike is the variant
		' that uses LIKE for strings.
		Try
			Dim strCommandText As String
			Dim acolParams As New List(Of String)

			'Build the Select Command Text
			strCommandText = "SELECT [ID], [StoreID], [ServiceID], " & _
				"[TransactionNumber], [OrderHistoryID], " & _
				"[Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], " & _
				"[Company], [Address], [Address2], [City], [State], [Zip], " & _
				"[Country], [EmailAddress], [Status], [CODReturnTrackingNumber], " & _
				"[PackagingDate], [NetShipCost], [CarrierName], [ServiceName], " & _
				"[TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], " & _
				"[PhoneNumber], [FaxNumber] " & _
				"FROM [Shipping]"

			' Build the Where Statement
			For Each lParameter As SqlParameter In aspParams

				If Not (lParameter.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " _
						& lParameter.ParameterName)
				End If

				' "@StoreID" becomes "[StoreID] = @StoreID". The name after '@' must be a Shipping
				' column.
				acolParams.Add( _
					"[" & lParameter.ParameterName.Trim("@"c) & "] = " _
					& lParameter.ParameterName _
					)
			Next

			If acolParams.Count > 0 Then
				strCommandText &= " WHERE " & Join(acolParams.ToArray, " AND ")
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				'Open the connection
				scConnection.Open()

				Using cmdCommand As New SqlCommand(strCommandText, scConnection)

					'Set the command timeout
					cmdCommand.CommandTimeout = 15

					'Add the where parameters
					cmdCommand.Parameters.AddRange( _
					 aspParams _
					 )

					Using daAdapter As New SqlDataAdapter(cmdCommand)

						GetRecord = New clsDsShipping

						'Fill the data set
						daAdapter.Fill(GetRecord, "Shipping")

					End Using

				End Using

				'Close the Connection
				scConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbShipping.GetRecord: Error retrieving data from " & _
			 "table ""Shipping"": " & _
			 ex.Message, ex)

		End Try

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Populates a dataset with the rows from the data table
	''' that meet the search condition 
	''' using the where statement with the LIKE operator.
	''' </summary>
	''' <returns>clsDsShipping</returns>
	''' ----------------------------------------------------------------------------
	Friend Shared Function GetRecordLike(ParamArray aspParams As SqlParameter()) As clsDsShipping

		' Same clause rules as GetDataSetLikeSort, without a sort.
		Try
			Dim strCommandText As String
			Dim acolParams As New List(Of String)

			'Build the Select Command Text
			strCommandText = "SELECT [ID], [StoreID], [ServiceID], " & _
				"[TransactionNumber], [OrderHistoryID], " & _
				"[Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], " & _
				"[Company], [Address], [Address2], [City], [State], [Zip], " & _
				"[Country], [EmailAddress], [Status], [CODReturnTrackingNumber], " & _
				"[PackagingDate], [NetShipCost], [CarrierName], [ServiceName], " & _
				"[TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], " & _
				"[PhoneNumber], [FaxNumber] " & _
				"FROM [Shipping]"

			' Build the Where Statement
			For Each lParameter As SqlParameter In aspParams

				If Not (lParameter.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " _
						& lParameter.ParameterName)
				End If

				' A string value is compared with LIKE, so wildcards in it act as patterns. A
				' value of any other type is compared with equality.
				If TypeOf lParameter.Value Is System.String Then
					acolParams.Add( _
						"[" & lParameter.ParameterName.Trim("@"c) & "] LIKE " _
						& lParameter.ParameterName _
						)
				Else
					acolParams.Add( _
						"[" & lParameter.ParameterName.Trim("@"c) & "] = " _
						& lParameter.ParameterName _
						)
				End If
			Next

			If acolParams.Count > 0 Then
				strCommandText &= " WHERE " & Join(acolParams.ToArray, " AND ")
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				'Open the connection
				scConnection.Open()

				Using cmdCommand As New SqlCommand(strCommandText, scConnection)

					'Set the command timeout
					cmdCommand.CommandTimeout = 15

					'Add the where parameters
					cmdCommand.Parameters.AddRange( _
					 aspParams _
					 )

					Using daAdapter As New SqlDataAdapter(cmdCommand)

						GetRecordLike = New clsDsShipping

						'Fill the data set
						daAdapter.Fill(GetRecordLike, "Shipping")

					End Using

				End Using

				'Close the Connection
				scConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbShipping.GetRecord: Error retrieving data from " & _
			 "table ""Shipping"": " & _
			 ex.Message, ex)

		End Try

	End Function

#End Region

#Region "Fill Data Row"

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Populates a data row using the passed in connection
	''' that meet the search condition
	''' </summary>
	''' <returns>clsDrShipping</returns>
	''' ----------------------------------------------------------------------------
	Friend Shared Function GetDataRow( _
		scConnection As SqlConnection _
		) As clsDrShipping

		' Stays Nothing when no row is found, so callers must test for Nothing before use.
		GetDataRow = Nothing

		' Reads the whole table without a filter and keeps only its first row.
		Try
			Dim strCommandText As String

			'Build the Select Command Text
			' SI-01951 Change to include state in SQL Call
			strCommandText = "SELECT [ID], [StoreID], [ServiceID], " & _
				"[TransactionNumber], [OrderHistoryID], " & _
				"[Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], " & _
				"[Company], [Address], [Address2], [City], [State], [Zip], " & _
				"[Country], [EmailAddress], [Status], [CODReturnTrackingNumber], " & _
				"[PackagingDate], [NetShipCost], [CarrierName], [ServiceName], " & _
				"[TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], " & _
				"[PhoneNumber], [FaxNumber] " & _
				"FROM [Shipping]"

			'Attach the Command object to the connection
			Using cmdCommand As New SqlCommand(strCommandText, scConnection)

				'Set the command timeout
				cmdCommand.CommandTimeout = 15

				' The connection belongs to the caller and is not closed or disposed here. Fill
				' opens a closed connection and closes it again afterwards, and it leaves an open
				' connection open.
				Using daAdapter As New SqlDataAdapter(cmdCommand), _
						dtTable As New clsDtShipping

					'Fill the data set
					daAdapter.Fill(dtTable)

					If dtTable.Rows.Count > 0 Then
						' Only the first row is returned. Without an ORDER BY, which row comes
						' first is not fixed by the query.
						GetDataRow = dtTable.Rows(0)
					End If

				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbShipping.GetDataRow: Error retrieving data from " & _
			 "table ""Shipping"": " & _
			 ex.Message, ex)

		End Try

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Populates a data row with values from the database using
	''' the passed in connection
	''' </summary>
	''' <param name="scConnection">Connection object to use, conection is not closed by the routine</param>
	''' <param name="aspParams">Params that specify the SqlParam info, such as @id = 12</param>
	''' <returns>Populated clsDrShipping</returns>
	''' ----------------------------------------------------------------------------
	Friend Shared Function GetDataRow( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams As SqlParameter() _
		) As clsDrShipping

		' Stays Nothing when no row matches the parameters.
		GetDataRow = Nothing

		Try
			Dim strCommandText As String
			Dim acolParams As New List(Of String)

			'Build the Select Command Text
			' SI-01951 Change to include state in SQL Call
			strCommandText = "SELECT [ID], [StoreID], [ServiceID], " & _
				"[TransactionNumber], [OrderHistoryID], " & _
				"[Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], " & _
				"[Company], [Address], [Address2], [City], [State], [Zip], " & _
				"[Country], [EmailAddress], [Status], [CODReturnTrackingNumber], " & _
				"[PackagingDate], [NetShipCost], [CarrierName], [ServiceName], " & _
				"[TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], " & _
				"[PhoneNumber], [FaxNumber] " & _
				"FROM [Shipping]"

			' Build the Where Statement
			For Each lParameter As SqlParameter In aspParams

				' The leading '@' is required because the name is used both as the SQL parameter
				' and, once trimmed, as the column name.
				If Not (lParameter.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " _
						& lParameter.ParameterName)
				End If

				' Equality only, so a string value must match exactly. GetDataRowLike uses LIKE
				' instead.
				acolParams.Add( _
					"[" & lParameter.ParameterName.Trim("@"c) & "] = " _
					& lParameter.ParameterName _
					)
			Next

			' With no parameters this reads the whole table and returns its first row.
			If acolParams.Count > 0 Then
				strCommandText &= " WHERE " & Join(acolParams.ToArray, " AND ")
			End If

			'Attach the Command object to the connection
			Using cmdCommand As New SqlCommand(strCommandText, scConnection)

				'Set the command timeout
				cmdCommand.CommandTimeout = 15

				'Add the where parameters
				cmdCommand.Parameters.AddRange( _
				 aspParams _
				 )

				Using daAdapter As New SqlDataAdapter(cmdCommand), _
						dtTable As New clsDtShipping

					'Fill the data set
					daAdapter.Fill(dtTable)

					If dtTable.Rows.Count > 0 Then
						' When several rows match, only the first is returned and the rest are
						' dropped.
						GetDataRow = dtTable.Rows(0)
					End If

				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbShipping.GetDataRow: Error retrieving data from " & _
			 "table ""Shipping"": " & _
			 ex.Message, ex)

		End Try

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Populates a data row using the passed in connection
	''' that meet the search condition using the LIKE operator
	''' </summary>
	''' <returns>clsDrShipping</returns>
	''' ----------------------------------------------------------------------------
	Friend Shared Function GetDataRowLike( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams As SqlParameter() _
		) As clsDrShipping

		' Stays Nothing when no row matches.
		GetDataRowLike = Nothing

		Try
			Dim strCommandText As String
			Dim acolParams As New List(Of String)

			'Build the Select Command Text
			' SI-01951 Change to include state in SQL Call
			strCommandText = "SELECT [ID], [StoreID], [ServiceID], " & _
				"[TransactionNumber], [OrderHistoryID], " & _
				"[Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], " & _
				"[Company], [Address], [Address2], [City], [State], [Zip], " & _
				"[Country], [EmailAddress], [Status], [CODReturnTrackingNumber], " & _
				"[PackagingDate], [NetShipCost], [CarrierName], [ServiceName], " & _
				"[TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], " & _
				"[PhoneNumber], [FaxNumber] " & _
				"FROM [Shipping]"

			' Build the Where Statement
			For Each lParameter As SqlParameter In aspParams

				If Not (lParameter.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " _
						& lParameter.ParameterName)
				End If

				' A string value is compared with LIKE using the caller's wildcards, and any other
				' value is compared with equality.
				If TypeOf lParameter.Value Is System.String Then
					acolParams.Add( _
						"[" & lParameter.ParameterName.Trim("@"c) & "] LIKE " _
						& lParameter.ParameterName _
						)
				Else
					acolParams.Add( _
						"[" & lParameter.ParameterName.Trim("@"c) & "] = " _
						& lParameter.ParameterName _
						)
				End If
			Next

			If acolParams.Count > 0 Then
				strCommandText &= " WHERE " & Join(acolParams.ToArray, " AND ")
			End If

			'Attach the Command object to the connection
			Using cmdCommand As New SqlCommand(strCommandText, scConnection)

				'Set the command timeout
				cmdCommand.CommandTimeout = 15

				'Add the where parameters
				cmdCommand.Parameters.AddRange( _
				 aspParams _
				 )

				Using daAdapter As New SqlDataAdapter(cmdCommand), _
					dtTable As New clsDtShipping

					'Fill the data Table
					daAdapter.Fill(dtTable)

					If dtTable.Rows.Count > 0 Then
						' Only the first matching row is returned. With a broad pattern such as
						' "%", that row is not fixed by the query.
						GetDataRowLike = dtTable.Rows(0)
					End If

				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbShipping.GetDataRow: Error retrieving data from " & _
			 "table ""Shipping"": " & _
			 ex.Message, ex)

		End Try

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Populates a data row using the passed in connection
	''' that meet the search condition
	''' </summary>
	''' <returns>clsDrShipping</returns>
	''' ----------------------------------------------------------------------------
	Friend Shared Function GetDataRow( _
		scConnection As SqlConnection, _
		intID As Integer _
		) As clsDrShipping

		' Stays Nothing when no row has this ID.
		GetDataRow = Nothing

		Try
			Dim strCommandText As String

			'Build the Select Command Text
			' SI-01951 Change to include state in SQL Call
			strCommandText = "SELECT [ID], [StoreID], [ServiceID], " & _
				"[TransactionNumber], [OrderHistoryID], " & _
				"[Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], " & _
				"[Company], [Address], [Address2], [City], [State], [Zip], " & _
				"[Country], [EmailAddress], [Status], [CODReturnTrackingNumber], " & _
				"[PackagingDate], [NetShipCost], [CarrierName], [ServiceName], " & _
				"[TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], " & _
				"[PhoneNumber], [FaxNumber] " & _
				"FROM [Shipping] WHERE [ID] = @ID"

			'Attach the Command object to the connection
			Using cmdCommand As New SqlCommand(strCommandText, scConnection)

				'Set the command timeout
				cmdCommand.CommandTimeout = 15

				' AddWithValue takes the parameter type from intID, so @ID is sent as an int.
				cmdCommand.Parameters.AddWithValue("@ID", intID)

				Using daAdapter As New SqlDataAdapter(cmdCommand), _
						dtTable As New clsDtShipping

					'Fill the data set
					daAdapter.Fill(dtTable)

					If dtTable.Rows.Count > 0 Then
						GetDataRow = dtTable.Rows(0)
					End If

				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbShipping.GetDataRow: Error retrieving data from " & _
			 "table ""Shipping"": " & _
			 ex.Message, ex)

		End Try

	End Function

#End Region

#Region "Fill Data Table"

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Populates a data table that meet the search condition
	''' </summary>
	''' <returns>clsDtShipping</returns>
	''' ----------------------------------------------------------------------------
	Friend Shared Function GetDataTable( _
		scConnection As SqlConnection _
		) As clsDtShipping

		' Reads every row of Shipping with no filter, using the caller's connection, which is left
		' as Fill found it.
		Try
			Dim strCommandText As String

			'Build the Select Command Text
			' SI-01951 Change to include state in SQL Call
			strCommandText = "SELECT [ID], [StoreID], [ServiceID], " & _
				"[TransactionNumber], [OrderHistoryID], " & _
				"[Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], " & _
				"[Company], [Address], [Address2], [City], [State], [Zip], " & _
				"[Country], [EmailAddress], [Status], [CODReturnTrackingNumber], " & _
				"[PackagingDate], [NetShipCost], [CarrierName], [ServiceName], " & _
				"[TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], " & _
				"[PhoneNumber], [FaxNumber] " & _
				"FROM [Shipping]"

			'Attach the Command object to the connection
			Using cmdCommand As New SqlCommand(strCommandText, scConnection)

				'Set the command timeout
				cmdCommand.CommandTimeout = 15

				Using daAdapter As New SqlDataAdapter(cmdCommand)

					' An empty Shipping table gives an empty typed table, not Nothing.
					GetDataTable = New clsDtShipping

					'Fill the data table
					daAdapter.Fill(GetDataTable)

				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbShipping.GetDataTable: Error retrieving data from " & _
			 "table ""Shipping"": " & _
			 ex.Message, ex)

		End Try

	End Function

#End Region

End Class
