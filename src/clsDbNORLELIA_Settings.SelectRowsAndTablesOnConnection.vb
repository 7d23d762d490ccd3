' Reads rows of the NORLELIA_Settings table through a caller-supplied SqlConnection into the typed
' clsDtNORLELIA_Settings table. Every method builds the same SELECT text, may add a WHERE clause
' made from the names of the SqlParameter objects passed in and an ORDER BY taken from a string,
' and then fills a new table with a SqlDataAdapter. The GetDataRow methods keep only the first row
' filled, or Nothing when none match, while the GetDataTable methods return the whole table, which
' may be empty. The methods share no state, and none of them opens or disposes the connection;
' Fill opens a closed connection and closes it again, and leaves an open one open. Any failure
' other than a thread abort reaches the caller as an ApplicationException that wraps the original
' exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_Settings

#Region " Methods "

	''' <summary>
	''' Returns the first row of the unfiltered table. With more than one row and no ORDER BY, the
	''' server decides which row comes first, so the result is only predictable when the table holds
	''' a single row.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection _
	 ) As clsDrNORLELIA_Settings
		' Stays Nothing when the table is empty, so callers must test for Nothing before reading
		' any field.
		Dim drReturn As clsDrNORLELIA_Settings = Nothing

		Try
			Dim strSQL As String
			' This column list is repeated in all eight methods. A column added or renamed must be
			' changed in each of them and in clsDtNORLELIA_Settings.
			strSQL = "SELECT" _
			 & " [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName]" _
			 & " FROM [NORLELIA_Settings]"

			Using cmDB As New SqlCommand(strSQL, scConnection)
				' Fifteen seconds instead of the default thirty; a slower query raises a timeout
				' SqlException, which the general handler below wraps.
				cmDB.CommandTimeout = 15

				Using daDB As New SqlDataAdapter(cmDB)
					' The table is disposed when this block ends; only the row taken from it
					' leaves the method.
					Using dt As New clsDtNORLELIA_Settings
						daDB.Fill(dt)

						If (dt.Rows.Count > 0) Then
							' Rows(0) is typed as a plain DataRow and is converted to the typed
							' row class on assignment.
							drReturn = dt.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch thrEx As System.Threading.ThreadAbortException
			' Rethrown unchanged so that an aborting thread isn't reported as a data error; the
			' general handler below would otherwise wrap it.
			Throw
		Catch ex As Exception
			' The original exception, often a SqlException, stays reachable through
			' InnerException; its message is also appended to the prefix.
			Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataRow: Error retrieving data from table ""NORLELIA_Settings"": " & ex.Message, ex)
		End Try

		Return drReturn
	End Function

	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ParamArray ByVal aspParams As SqlParameter() _
	 ) As clsDrNORLELIA_Settings

		Dim drReturn As clsDrNORLELIA_Settings = Nothing

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String
			strSQL = "SELECT" _
			 & " [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName]" _
			 & " FROM [NORLELIA_Settings]"

			For Each spParam As SqlParameter In aspParams
				' A name without "@" would not match its own placeholder in the SQL text. This
				' exception is thrown inside the Try, so the caller receives it wrapped again by
				' the handler below, with the GetDataRow prefix in front of this message.
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The name minus "@" is placed between brackets as written, so it must name a
				' column of NORLELIA_Settings or the query fails. A DBNull value compared with "="
				' matches no rows under the default ANSI_NULLS setting.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If (lstWhere.Count > 0) Then
				' Join here is the Visual Basic Strings.Join, and one term yields no " AND " at
				' all.
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmDB As New SqlCommand(strSQL, scConnection)
				cmDB.CommandTimeout = 15
				' Only the parameter names went into the SQL text above; the values travel with
				' the command as parameters.
				cmDB.Parameters.AddRange(aspParams)

				Using daDB As New SqlDataAdapter(cmDB)
					Using dt As New clsDtNORLELIA_Settings
						daDB.Fill(dt)

						If (dt.Rows.Count > 0) Then
							' When several rows match, only the first is kept and the others are
							' dropped without notice.
							drReturn = dt.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch thrEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataRow: Error retrieving data from table ""NORLELIA_Settings"": " & ex.Message, ex)
		End Try

		Return drReturn
	End Function

	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlConnection, _
	 ParamArray ByVal aspParams As SqlParameter() _
	 ) As clsDrNORLELIA_Settings

		Dim drReturn As clsDrNORLELIA_Settings = Nothing

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String
			strSQL = "SELECT" _
			 & " [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName]" _
			 & " FROM [NORLELIA_Settings]"

			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The choice rests on the value's runtime type, not on the column or the
				' parameter's DbType. A DBNull or Nothing value is not a String, so it falls to
				' "=".
				If (TypeOf spParam.Value Is String) Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (lstWhere.Count > 0) Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmDB As New SqlCommand(strSQL, scConnection)
				cmDB.CommandTimeout = 15
				cmDB.Parameters.AddRange(aspParams)

				Using daDB As New SqlDataAdapter(cmDB)
					Using dt As New clsDtNORLELIA_Settings
						daDB.Fill(dt)

						If (dt.Rows.Count > 0) Then
							drReturn = dt.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch thrEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The message carries the same GetDataRow prefix as the equality overloads, so the
			' text alone doesn't tell this method apart from them.
			Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataRow: Error retrieving data from table ""NORLELIA_Settings"": " & ex.Message, ex)
		End Try


		Return drReturn
	End Function

	''' <summary>
	''' Returns every row, unfiltered and in whatever order the server sends them.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection _
	 ) As clsDtNORLELIA_Settings

		Dim dtReturn As clsDtNORLELIA_Settings

		Try
			Dim strSQL As String
			strSQL = "SELECT" _
			 & " [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName]" _
			 & " FROM [NORLELIA_Settings]"

			Using cmDB As New SqlCommand(strSQL, scConnection)
				cmDB.CommandTimeout = 15

				Using daDB As New SqlDataAdapter(cmDB)
					' Not wrapped in Using, because the table is returned and from then on the
					' caller owns it.
					dtReturn = New clsDtNORLELIA_Settings

					daDB.Fill(dtReturn)
				End Using
			End Using
		Catch thrEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error retrieving data from table ""NORLELIA_Settings"": " & ex.Message, ex)
		End Try

		' dtReturn is always assigned here, because every failure above leaves the method by an
		' exception.
		Return dtReturn
	End Function 'GetDataTable

	''' <summary>
	''' strOrderBy goes into the SQL text as written, so it must be a valid ORDER BY list over these
	''' columns, such as "[ReceiptName] DESC, [Mask]". An empty string leaves a bare ORDER BY, and
	''' the query fails as an ApplicationException.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection _
	 ) As clsDtNORLELIA_Settings

		Dim dtReturn As clsDtNORLELIA_Settings

		Try
			Dim strSQL As String
			strSQL = "SELECT" _
			 & " [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName]" _
			 & " FROM [NORLELIA_Settings] ORDER BY " & strOrderBy

			Using cmDB As New SqlCommand(strSQL, scConnection)
				cmDB.CommandTimeout = 15

				Using daDB As New SqlDataAdapter(cmDB)
					dtReturn = New clsDtNORLELIA_Settings

					daDB.Fill(dtReturn)
				End Using
			End Using
		Catch thrEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' This method reports errors under the GetDataTable prefix.
			Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error retrieving data from table ""NORLELIA_Settings"": " & ex.Message, ex)
		End Try

		Return dtReturn
	End Function 'GetDataTableSort

	''' <summary>
	''' Returns all rows that match every parameter by equality, with the terms built as in
	''' GetDataRow. With no parameters it returns the whole table, like the parameterless overload.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ParamArray ByVal aspParams As SqlParameter() _
	 ) As clsDtNORLELIA_Settings

		Dim dtReturn As clsDtNORLELIA_Settings

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String
			strSQL = "SELECT" _
			 & " [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName]" _
			 & " FROM [NORLELIA_Settings]"

			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If (lstWhere.Count > 0) Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmDB As New SqlCommand(strSQL, scConnection)
				cmDB.CommandTimeout = 15
				' The parameter objects are attached to this command's collection, and each
				' placeholder in the WHERE text is matched to one of them by name.
				cmDB.Parameters.AddRange(aspParams)

				Using daDB As New SqlDataAdapter(cmDB)
					dtReturn = New clsDtNORLELIA_Settings

					' When nothing matches, the table comes back empty rather than Nothing.
					daDB.Fill(dtReturn)
				End Using
			End Using
		Catch thrEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error retrieving data from table ""NORLELIA_Settings"": " & ex.Message, ex)
		End Try

		Return dtReturn
	End Function 'GetDataTable

	''' <summary>
	''' strOrderBy comes first because the ParamArray has to be the last parameter.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ParamArray ByVal aspParams As SqlParameter() _
	 ) As clsDtNORLELIA_Settings

		Dim dtReturn As clsDtNORLELIA_Settings

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String
			strSQL = "SELECT" _
			 & " [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName]" _
			 & " FROM [NORLELIA_Settings]"

			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Each term compares with "=", so a parameter holding a pattern string is matched
				' literally here; the Like methods are the ones that switch to LIKE.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If (lstWhere.Count > 0) Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' SQL requires ORDER BY after WHERE, so it is appended only once the filter terms are
			' in place. With parameters @Mask and "[ReceiptName]", the text ends WHERE [Mask] =
			' @Mask ORDER BY [ReceiptName].
			strSQL &= " ORDER BY " & strOrderBy

			Using cmDB As New SqlCommand(strSQL, scConnection)
				cmDB.CommandTimeout = 15
				cmDB.Parameters.AddRange(aspParams)

				Using daDB As New SqlDataAdapter(cmDB)
					dtReturn = New clsDtNORLELIA_Settings

					daDB.Fill(dtReturn)
				End Using
			End Using
		Catch thrEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error retrieving data from table ""NORLELIA_Settings"": " & ex.Message, ex)
		End Try

		Return dtReturn
	End Function 'GetDataTableSort

	''' <summary>
	''' Returns all matching rows, choosing LIKE or "=" for each parameter as GetDataRowLike does.
	''' Mixed parameters work together: a String term and a numeric term join with AND into one
	''' clause.
	''' </summary>
	Friend Shared Function GetDataTableLike( _
	 ByVal scConnection As SqlConnection, _
	 ParamArray ByVal aspParams As SqlParameter() _
	 ) As clsDtNORLELIA_Settings

		Dim dtReturn As clsDtNORLELIA_Settings

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String
			strSQL = "SELECT" _
			 & " [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName]" _
			 & " FROM [NORLELIA_Settings]"

			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' As in GetDataRowLike, only a String value selects LIKE, and that value is used
				' as the pattern itself.
				If (TypeOf spParam.Value Is String) Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (lstWhere.Count > 0) Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmDB As New SqlCommand(strSQL, scConnection)
				cmDB.CommandTimeout = 15
				' Only the placeholders reach the SQL text; the pattern strings themselves travel
				' with the command as parameter values.
				cmDB.Parameters.AddRange(aspParams)

				Using daDB As New SqlDataAdapter(cmDB)
					dtReturn = New clsDtNORLELIA_Settings

					daDB.Fill(dtReturn)
				End Using
			End Using
		Catch thrEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error retrieving data from table ""NORLELIA_Settings"": " & ex.Message, ex)
		End Try

		Return dtReturn
	End Function 'GetDataTableLike

	''' <summary>
	''' Combines the per-parameter LIKE or "=" filtering of GetDataTableLike with the raw ORDER BY
	''' text of GetDataTableSort. The WHERE terms are built first and the ordering is appended after
	''' them.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ParamArray ByVal aspParams As SqlParameter() _
	 ) As clsDtNORLELIA_Settings

		Dim dtReturn As clsDtNORLELIA_Settings

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String
			strSQL = "SELECT" _
			 & " [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName]" _
			 & " FROM [NORLELIA_Settings]"

			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If (TypeOf spParam.Value Is String) Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (lstWhere.Count > 0) Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' Appended whether or not any parameters were given, so strOrderBy must hold a valid
			' column list even when the filter is empty.
			strSQL &= " ORDER BY " & strOrderBy

			Using cmDB As New SqlCommand(strSQL, scConnection)
				cmDB.CommandTimeout = 15
				cmDB.Parameters.AddRange(aspParams)

				Using daDB As New SqlDataAdapter(cmDB)
					dtReturn = New clsDtNORLELIA_Settings

					daDB.Fill(dtReturn)
				End Using
			End Using
		Catch thrEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error retrieving data from table ""NORLELIA_Settings"": " & ex.Message, ex)
		End Try

		' The table goes back to the caller undisposed, and the caller is responsible for
		' disposing it.
		Return dtReturn
	End Function 'GetDataTableLikeSort

#End Region

End Class 'clsDbNORLELIA_Settings
