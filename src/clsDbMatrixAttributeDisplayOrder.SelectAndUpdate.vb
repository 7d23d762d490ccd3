' Reads and updates rows of the MatrixAttributeDisplayOrder table, returning either the first
' matching row or a whole typed table. Filters are built from SqlParameter names: each name minus
' its leading '@' becomes a bracketed column compared against that parameter, and the comparisons
' are joined with AND. Sort strings must match ORDER_BY_PATTERN before they are appended to the
' query. Each read opens and closes its own connection from Settings.RmsConnectionString, while
' Update runs on the caller's connection and transaction. Errors other than thread aborts are
' rethrown as ApplicationException carrying the method name and the inner message.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbMatrixAttributeDisplayOrder

	''' <summary>
	''' The whole string, anchored by ^ and $, must be one or more comma-separated items. Each item
	''' is a word identifier or a bracketed name without ']', optionally followed by one dotted part
	''' and ASC or DESC, so "Dimension, [DisplayOrder] desc" passes under IgnoreCase. "DisplayOrder;
	''' DELETE" fails because ';' and any other punctuation are rejected, and an empty string fails
	''' because at least one identifier is required.
	''' </summary>
	Private Const ORDER_BY_PATTERN As String = "^\s*(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))?(\s+(ASC|DESC))?(\s*,\s*(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))?(\s+(ASC|DESC))?)*\s*$"

	''' <summary>
	''' Sets only the columns named by the given parameters on the row whose ID equals intID. It
	''' runs inside the caller's transaction, so committing or rolling back is up to the caller.
	''' With no parameters the SET list is empty, the server rejects the statement, and the error
	''' surfaces as ApplicationException.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Dim astrTempParams As New List(Of String)

		Try

			Dim strUpdate As String

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The column name comes from the parameter name, so "@DisplayOrder" yields
				' "[DisplayOrder] = @DisplayOrder". The parameter's value never appears in the SQL
				' text.
				astrTempParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			' For parameters @Code and @Inactive this gives "UPDATE [MatrixAttributeDisplayOrder]
			' SET [Code] = @Code, [Inactive] = @Inactive WHERE [ID] = @ID".
			strUpdate = "UPDATE [MatrixAttributeDisplayOrder] SET " & String.Join(", ", astrTempParams.ToArray) & " WHERE [ID] = @ID"

			' Execute UPDATE statement
			Using cmdUpdate As New SqlCommand(strUpdate, scConnection, stTransaction)

				' Timeout is in seconds and is used by every command in this class.
				cmdUpdate.CommandTimeout = 15
				cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The caller's parameters are added after @ID, and together they must cover every
				' placeholder written into strUpdate.
				cmdUpdate.Parameters.AddRange(aspParams)
				cmdUpdate.ExecuteNonQuery()

			End Using

		Catch ex1 As Threading.ThreadAbortException
			' A thread abort is rethrown as is so it is not wrapped into an ApplicationException
			' like the data errors below.
			Throw

		Catch ex As Exception
			' The original exception is kept as InnerException, while its message is also copied
			' into the new text.
			Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.Update: Error updating record in table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Returns the first row the server sends back from the unfiltered table, or Nothing when the
	''' table is empty. With no ORDER BY, the query does not fix which row comes first.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrMatrixAttributeDisplayOrder

		Dim drMatrixAttributeDisplayOrder As clsDrMatrixAttributeDisplayOrder = Nothing

		Try

			Dim strSelect As String

			strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"

			' Open connection to database
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				' Execute SELECT statement
				Using cmdSelect As New SqlCommand(strSelect, scConnection)

					cmdSelect.CommandTimeout = 15

					Using daAdapter As New SqlDataAdapter(cmdSelect)

						Using dtMatrixAttributeDisplayOrder As New clsDtMatrixAttributeDisplayOrder

							' Fill loads the result into the typed table, and the table is
							' disposed when the Using block ends. Only the single row reference
							' taken below is returned.
							daAdapter.Fill(dtMatrixAttributeDisplayOrder)

							' An empty result leaves the return value as Nothing, so callers must
							' check for it rather than expect an exception.
							If dtMatrixAttributeDisplayOrder.Rows.Count > 0 Then
								' The cast succeeds only if the rows of
								' clsDtMatrixAttributeDisplayOrder are of type
								' clsDrMatrixAttributeDisplayOrder.
								drMatrixAttributeDisplayOrder = CType(dtMatrixAttributeDisplayOrder.Rows(0), clsDrMatrixAttributeDisplayOrder)
							End If

						End Using

					End Using

				End Using

				' Close runs before Dispose at End Using, which would also close the connection.
				scConnection.Close()

			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataRow: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)

		End Try

		Return drMatrixAttributeDisplayOrder

	End Function

	''' <summary>
	''' Equality lookup returning the first matching row or Nothing. With no parameters there is no
	''' WHERE clause and it behaves like the parameterless overload.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrMatrixAttributeDisplayOrder

		Dim drMatrixAttributeDisplayOrder As clsDrMatrixAttributeDisplayOrder = Nothing

		Try

			Dim astrWheres As New List(Of String)
			Dim strSelect As String

			strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' For @ItemClassID and @Dimension this appends " WHERE [ItemClassID] = @ItemClassID
			' AND [Dimension] = @Dimension".
			If astrWheres.Count > 0 Then strSelect &= " WHERE " & Join(astrWheres.ToArray, " AND ")

			' Open connection to database
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				' Execute SELECT statement
				Using cmdSelect As New SqlCommand(strSelect, scConnection)

					cmdSelect.CommandTimeout = 15
					' The same SqlParameter objects supply both the column names used above and
					' the values bound here.
					cmdSelect.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlDataAdapter(cmdSelect)

						Using dtMatrixAttributeDisplayOrder As New clsDtMatrixAttributeDisplayOrder

							daAdapter.Fill(dtMatrixAttributeDisplayOrder)

							If dtMatrixAttributeDisplayOrder.Rows.Count > 0 Then
								drMatrixAttributeDisplayOrder = CType(dtMatrixAttributeDisplayOrder.Rows(0), clsDrMatrixAttributeDisplayOrder)
							End If

						End Using

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataRow: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)

		End Try

		Return drMatrixAttributeDisplayOrder

	End Function

	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrMatrixAttributeDisplayOrder

		Dim drMatrixAttributeDisplayOrder As clsDrMatrixAttributeDisplayOrder = Nothing

		Try

			Dim astrWheres As New List(Of String)
			Dim strSelect As String

			strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice depends on the runtime type of Value: a String selects LIKE, while an
				' Integer, a Boolean or a DBNull selects '='.
				If TypeOf spParam.Value Is String Then
					astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If astrWheres.Count > 0 Then strSelect &= " WHERE " & Join(astrWheres.ToArray, " AND ")

			' Open connection to database
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				' Execute SELECT statement
				Using cmdSelect As New SqlCommand(strSelect, scConnection)

					cmdSelect.CommandTimeout = 15
					cmdSelect.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlDataAdapter(cmdSelect)

						Using dtMatrixAttributeDisplayOrder As New clsDtMatrixAttributeDisplayOrder

							daAdapter.Fill(dtMatrixAttributeDisplayOrder)

							If dtMatrixAttributeDisplayOrder.Rows.Count > 0 Then
								drMatrixAttributeDisplayOrder = CType(dtMatrixAttributeDisplayOrder.Rows(0), clsDrMatrixAttributeDisplayOrder)
							End If

						End Using

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataRow: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)

		End Try

		Return drMatrixAttributeDisplayOrder

	End Function

	''' <summary>
	''' Fetches by primary key, so at most one row is expected, and Nothing is returned when no row
	''' has that ID.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrMatrixAttributeDisplayOrder

		Dim drMatrixAttributeDisplayOrder As clsDrMatrixAttributeDisplayOrder = Nothing

		Try

			Dim strSelect As String

			strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder] WHERE [ID] = @ID"

			' Open connection to database
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				' Execute SELECT statement
				Using cmdSelect As New SqlCommand(strSelect, scConnection)

					cmdSelect.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument, which gives int,
					' matching the explicit typing in Update.
					cmdSelect.Parameters.AddWithValue("@ID", intID)

					Using daAdapter As New SqlDataAdapter(cmdSelect)

						Using dtMatrixAttributeDisplayOrder As New clsDtMatrixAttributeDisplayOrder

							daAdapter.Fill(dtMatrixAttributeDisplayOrder)

							If dtMatrixAttributeDisplayOrder.Rows.Count > 0 Then
								drMatrixAttributeDisplayOrder = CType(dtMatrixAttributeDisplayOrder.Rows(0), clsDrMatrixAttributeDisplayOrder)
							End If

						End Using

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataRow: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)

		End Try

		Return drMatrixAttributeDisplayOrder

	End Function


	''' <summary>
	''' Returns every row of the table as a typed table, which is empty but not Nothing when there
	''' are no rows.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtMatrixAttributeDisplayOrder

		Try

			Dim strSelect As String

			strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"

			' Open connection to database
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdSelect As New SqlCommand(strSelect, scConnection)

					cmdSelect.CommandTimeout = 15

					Using daAdapter As New SqlDataAdapter(cmdSelect)

						' The result is assigned through the function name, so a failure in Fill
						' goes to the Catch and the function throws instead of returning a partly
						' built table.
						GetDataTable = New clsDtMatrixAttributeDisplayOrder

						daAdapter.Fill(GetDataTable)

					End Using
				End Using
				scConnection.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Returns all rows ordered by strOrderBy. A null string makes Regex.IsMatch throw, which ends
	''' up wrapped as ApplicationException.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtMatrixAttributeDisplayOrder

		Try

			Dim strSelect As String

			' The check runs before any connection is opened, so a rejected sort string costs no
			' database round trip.
			If Not Regex.IsMatch(strOrderBy, ORDER_BY_PATTERN, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

			' strOrderBy is concatenated into the SQL text, which is why it must pass
			' ORDER_BY_PATTERN first.
			strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder] ORDER BY " & strOrderBy

			' Open connection to database
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdSelect As New SqlCommand(strSelect, scConnection)

					cmdSelect.CommandTimeout = 15

					Using daAdapter As New SqlDataAdapter(cmdSelect)

						GetDataTableSort = New clsDtMatrixAttributeDisplayOrder

						daAdapter.Fill(GetDataTableSort)

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Returns all rows matching every parameter by equality, or the whole table when no parameters
	''' are given.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtMatrixAttributeDisplayOrder

		Try

			Dim astrWheres As New List(Of String)
			Dim strSelect As String

			strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Join is the Visual Basic string function. It gives the same result as String.Join
			' used in Update.
			If astrWheres.Count > 0 Then strSelect &= " WHERE " & Join(astrWheres.ToArray, " AND ")

			' Open connection to database
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdSelect As New SqlCommand(strSelect, scConnection)

					cmdSelect.CommandTimeout = 15
					cmdSelect.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlDataAdapter(cmdSelect)

						GetDataTable = New clsDtMatrixAttributeDisplayOrder

						daAdapter.Fill(GetDataTable)

					End Using
				End Using
				scConnection.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Combines the equality filter with a validated sort, so the clause order is WHERE first and
	''' then ORDER BY, as SQL requires.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtMatrixAttributeDisplayOrder

		Try

			Dim astrWheres As New List(Of String)
			Dim strSelect As String

			strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If astrWheres.Count > 0 Then strSelect &= " WHERE " & Join(astrWheres.ToArray, " AND ")
			' Validation happens after the WHERE clause is built, but an invalid sort string still
			' throws before the connection opens.
			If Not Regex.IsMatch(strOrderBy, ORDER_BY_PATTERN, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			strSelect &= " ORDER BY " & strOrderBy

			' Open connection to database
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdSelect As New SqlCommand(strSelect, scConnection)

					cmdSelect.CommandTimeout = 15
					cmdSelect.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlDataAdapter(cmdSelect)

						GetDataTableSort = New clsDtMatrixAttributeDisplayOrder

						daAdapter.Fill(GetDataTableSort)

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Returns every row matching the parameters, using LIKE for string values and '=' for all
	''' others, as in GetDataRowLike.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtMatrixAttributeDisplayOrder

		Try

			Dim astrWheres As New List(Of String)
			Dim strSelect As String

			strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' A filter such as @Attribute = "%Red%" becomes "[Attribute] LIKE @Attribute",
				' while @ItemClassID = 5 stays an equality test.
				If TypeOf spParam.Value Is String Then
					astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If astrWheres.Count > 0 Then strSelect &= " WHERE " & Join(astrWheres.ToArray, " AND ")

			' Open connection to database
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdSelect As New SqlCommand(strSelect, scConnection)

					cmdSelect.CommandTimeout = 15
					cmdSelect.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlDataAdapter(cmdSelect)

						GetDataTableLike = New clsDtMatrixAttributeDisplayOrder

						daAdapter.Fill(GetDataTableLike)

					End Using
				End Using
				scConnection.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)

		End Try

	End Function

End Class
