' Filters an in-memory TransactionHold typed table using SqlParameter name/value pairs, without
' querying the database. Both lookups turn each parameter into an equality clause and join the
' clauses with AND into a DataTable.Select expression. One lookup returns the first matching row
' and the other copies every match into a new table. Any error other than a thread abort comes
' back wrapped in an ApplicationException that names the method.
Option Strict On
Option Explicit On

Partial Friend NotInheritable Class clsDbTransactionHold

	#Region " Methods : Lookups "

		#Region " Object LookupDataRowFromTable "
			Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtTransactionHold, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTransactionHold

				' Clauses collected here are joined with " AND ", so a row must match every
				' parameter; for example, @StoreID = 5 and @HoldComment = "it's" give StoreID = 5
				' AND HoldComment = 'it''s'.
				Dim lstWhere As New List(Of String)
				Dim parEach As SqlClient.SqlParameter

				Try

					For Each parEach In aspParams
						' The column name is the parameter name with its first character removed
						' by Substring(1), so a name without the leading @ is rejected rather than
						' losing a real letter.
						If Not parEach.ParameterName.StartsWith("@") Then
							Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parEach.ParameterName)
						ElseIf TypeOf parEach.Value Is String Then
							lstWhere.Add(parEach.ParameterName.Substring(1) & " = '" & CType(parEach.Value, String).Replace("'", "''") & "'")
						ElseIf TypeOf parEach.Value Is Boolean Then
							' Booleans are written as the quoted text 'True' or 'False'.
							lstWhere.Add(parEach.ParameterName.Substring(1) & " = '" & CStr(CBool(parEach.Value)) & "'")
						ElseIf TypeOf parEach.Value Is DateTime Then
							' Dates go inside # delimiters and are formatted with the invariant
							' culture, so the expression does not depend on the current thread's
							' culture.
							lstWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, parEach.ParameterName.Substring(1) & " = #{0}#", parEach.Value))
						ElseIf IsNumeric(parEach.Value) Then
							lstWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, parEach.ParameterName.Substring(1) & " = {0}", parEach.Value))
						Else
							' Any other value type ends here, DBNull included; a Nothing value
							' makes GetType throw, and the outer Catch wraps that exception.
							Throw New ApplicationException("Cannot select by data type '" & parEach.Value.GetType.ToString() & "' on field [" & parEach.ParameterName.Substring(1) & "]")
						End If
					Next

					Dim drFiltered() As clsDrTransactionHold = CType(dtTable.Select(String.Join(" AND ", lstWhere.ToArray)), clsDrTransactionHold())

					If drFiltered Is Nothing OrElse drFiltered.Length = 0 Then
						Return Nothing
					End If

					' When several rows match, only the first row Select returns is used and the
					' rest are ignored.
					Return drFiltered(0)

				Catch exThreadAbort As Threading.ThreadAbortException
					Throw
				Catch ex As Exception
					Throw New ApplicationException("clsDbTransactionHold.LookupDataRowFromTable: Error filtering data in table ""TransactionHold"": " & ex.Message, ex)
				End Try

			End Function
		#End Region

		#Region " Object LookupDataTableFromTable "
			Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtTransactionHold, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTransactionHold

				Dim lstWhere As New List(Of String)
				Dim parEach As SqlClient.SqlParameter

				Try

					' Matches are copied into this new table, so the source table is not changed
					' and later edits to the result do not reach it.
					Dim dtReturn As New clsDtTransactionHold()

					For Each parEach In aspParams
						If Not parEach.ParameterName.StartsWith("@") Then
							Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parEach.ParameterName)
						ElseIf TypeOf parEach.Value Is String Then
							lstWhere.Add(parEach.ParameterName.Substring(1) & " = '" & CType(parEach.Value, String).Replace("'", "''") & "'")
						ElseIf TypeOf parEach.Value Is Boolean Then
							lstWhere.Add(parEach.ParameterName.Substring(1) & " = '" & CStr(CBool(parEach.Value)) & "'")
						ElseIf TypeOf parEach.Value Is DateTime Then
							lstWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, parEach.ParameterName.Substring(1) & " = #{0}#", parEach.Value))
						ElseIf IsNumeric(parEach.Value) Then
							lstWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, parEach.ParameterName.Substring(1) & " = {0}", parEach.Value))
						Else
							Throw New ApplicationException("Cannot select by data type '" & parEach.Value.GetType.ToString() & "' on field [" & parEach.ParameterName.Substring(1) & "]")
						End If
					Next

					Dim drFiltered() As clsDrTransactionHold = CType(dtTable.Select(String.Join(" AND ", lstWhere.ToArray)), clsDrTransactionHold())

					If Not drFiltered Is Nothing Then
						For Each drFilteredEach As clsDrTransactionHold In drFiltered
							' ImportRow keeps each row's current and original values and its row
							' state.
							dtReturn.ImportRow(drFilteredEach)
						Next
					End If

					' When nothing matches, the result is an empty table, not Nothing.
					Return dtReturn

				Catch exThreadAbort As Threading.ThreadAbortException
					Throw
				Catch ex As Exception
					Throw New ApplicationException("clsDbTransactionHold.LookupDataTableFromTable: Error filtering data in table ""TransactionHold"": " & ex.Message, ex)
				End Try

			End Function
		#End Region

	#End Region

End Class
