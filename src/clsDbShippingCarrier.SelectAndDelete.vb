' Reads, deletes and filters rows of the ShippingCarrier table through shared methods that never
' hold state between calls. The select methods take SqlParameter objects and turn each parameter
' name into a column condition. String values use LIKE in the "Like" variants and every other
' value uses equality. The resulting SQL runs on the caller's connection and optional transaction,
' and the rows are filled into a new typed dataset. The Delete overloads remove one row by ID,
' either on their own connection or on the caller's. The lookup methods build a DataTable filter
' expression from parameter values and search rows already in memory, and every failure except
' ThreadAbortException is rethrown as an ApplicationException that wraps it.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbShippingCarrier

#Region " Select Methods "

	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingCarrier

		Try

			' Build WHERE clause conditions, if needed
			Dim lstWhereConditions As New List(Of String)()
			For Each spThisParam As SqlParameter In aspParams
				' Every parameter name must start with "@" because the same name is used both as
				' the SQL placeholder and, stripped, as the column name.
				If (Not spThisParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If
				' Trim("@"c) removes "@" from both ends, so "@Code" becomes the column [Code] and
				' the placeholder stays "@Code".
				lstWhereConditions.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] = " & spThisParam.ParameterName)
			Next

			' Build SQL SELECT statement
			Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL]" + _
				", [LastUpdated], [DBTimeStamp], [HQID], [Code]" + _
				" FROM [ShippingCarrier]"

			' Add WHERE clause, if supplied
			If lstWhereConditions.Count > 0 Then
				' Conditions are joined with AND, so a row must satisfy every supplied parameter.
				strSql &= " WHERE " & Join(lstWhereConditions.ToArray(), " AND ")
			End If

			' Add ORDER BY clause, if supplied
			strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)

			' Open data adapter
			Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
				' The timeout is in seconds and applies only to this query.
				cmdTemp.CommandTimeout = 15
				' The caller's SqlParameter objects are attached directly, so each one must not
				' already belong to another command's parameter collection.
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					
					' Fill dataset
					Dim dsTemp As New clsDsShippingCarrier
					' Fill opens a closed connection and closes it again afterwards. When
					' stTransaction is supplied, though, it must belong to scConnection, which
					' must already be open. If no row matches, the method returns a dataset with
					' an empty table instead of throwing.
					daTemp.Fill(dsTemp, "ShippingCarrier")
					Return dsTemp
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so that it is not wrapped by the general
			' handler below.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Function


	''' <summary>
	''' Works like GetRecordLike with the same WHERE rules, but adds no ORDER BY, so row order is
	''' left to the server.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingCarrier

		Try

			' Build WHERE clause conditions, if needed
			Dim lstWhereConditions As New List(Of String)()
			For Each spThisParam As SqlParameter In aspParams
				If (Not spThisParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If

				' A string value becomes a LIKE test, so any % or _ in the value acts as a
				' wildcard. For example, @Name = "U%" matches every name starting with U, while
				' numbers, dates and other non-string values still use equality.
				If (TypeOf spThisParam.Value Is String) Then
					lstWhereConditions.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] LIKE " & spThisParam.ParameterName)
				Else
					lstWhereConditions.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] = " & spThisParam.ParameterName)
				End If
			Next

			' Build SQL SELECT statement
			Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL]" + _
				", [LastUpdated], [DBTimeStamp], [HQID], [Code]" + _
				" FROM [ShippingCarrier]"

			' Add WHERE clause, if supplied
			If lstWhereConditions.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhereConditions.ToArray, " AND ")
			End If

			' Open data adapter
			Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)

					' Fill dataset
					Dim dsTemp As New clsDsShippingCarrier
					daTemp.Fill(dsTemp, "ShippingCarrier")
					Return dsTemp
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Function


	''' <summary>
	''' Combines the LIKE and equality rules of GetDataSetLike with the validated ORDER BY of
	''' GetDataSetSort.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingCarrier

		Try

			' Build WHERE clause conditions, if needed
			Dim lstWhereConditions As New List(Of String)()
			For Each spThisParam As SqlParameter In aspParams
				If (Not spThisParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If

				If (TypeOf spThisParam.Value Is String) Then
					lstWhereConditions.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] LIKE " & spThisParam.ParameterName)
				Else
					lstWhereConditions.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] = " & spThisParam.ParameterName)
				End If
			Next

			' Build SQL SELECT statement
			Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL]" + _
				", [LastUpdated], [DBTimeStamp], [HQID], [Code]" + _
				" FROM [ShippingCarrier]"

			' Add WHERE clause, if supplied
			If lstWhereConditions.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhereConditions.ToArray(), " AND ")
			End If

			' Add ORDER BY clause, if supplied
			strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)

			' Open data adapter
			Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					
					' Fill dataset
					Dim dsTemp As New clsDsShippingCarrier
					daTemp.Fill(dsTemp, "ShippingCarrier")
					Return dsTemp
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Function


	''' <summary>
	''' Selects at most the rows whose ID equals intID. The ID is passed as a parameter, so no
	''' caller text reaches the SQL.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsShippingCarrier

		Try

			' Build SQL SELECT statement
			Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL]" + _
				", [LastUpdated], [DBTimeStamp], [HQID], [Code]" + _
				" FROM [ShippingCarrier]" + _
				" WHERE [ID] = @ID"

			' Open data adapter
			Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlDataAdapter(cmdTemp)

					' Fill dataset
					Dim dsTemp As New clsDsShippingCarrier
					daTemp.Fill(dsTemp, "ShippingCarrier")
					Return dsTemp
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Function


	''' <summary>
	''' Runs the same query as GetDataSet(intID) and differs only in the method name shown in the
	''' error message.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsShippingCarrier

		Try

			' Build SQL SELECT statement
			Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL]" + _
				", [LastUpdated], [DBTimeStamp], [HQID], [Code]" + _
				" FROM [ShippingCarrier]" + _
				" WHERE [ID] = @ID"

			' Open data adapter
			Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlDataAdapter(cmdTemp)

					' Fill dataset
					Dim dsTemp As New clsDsShippingCarrier
					daTemp.Fill(dsTemp, "ShippingCarrier")
					Return dsTemp
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetRecord: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Function


	''' <summary>
	''' Uses exact-match conditions like GetDataSetSort but has no ORDER BY. An empty parameter list
	''' returns the whole table.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingCarrier

		Try

			' Build WHERE clause conditions, if needed
			Dim lstWhereConditions As New List(Of String)()
			For Each spThisParam As SqlParameter In aspParams
				If (Not spThisParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If
				lstWhereConditions.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] = " & spThisParam.ParameterName)
			Next

			' Build SQL SELECT statement
			Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL]" + _
				", [LastUpdated], [DBTimeStamp], [HQID], [Code]" + _
				" FROM [ShippingCarrier]"

			' Add WHERE clause, if supplied
			If lstWhereConditions.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhereConditions.ToArray(), " AND ")
			End If

			' Open data adapter
			Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)

					' Fill dataset
					Dim dsTemp As New clsDsShippingCarrier
					daTemp.Fill(dsTemp, "ShippingCarrier")
					Return dsTemp
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetRecord: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Function


	''' <summary>
	''' String parameters use LIKE and all others use equality, with no sorting.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingCarrier

		Try

			' Build WHERE clause conditions, if needed
			Dim lstWhereConditions As New List(Of String)()
			For Each spThisParam As SqlParameter In aspParams
				If (Not spThisParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If

				If (TypeOf spThisParam.Value Is String) Then
					lstWhereConditions.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] LIKE " & spThisParam.ParameterName)
				Else
					lstWhereConditions.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] = " & spThisParam.ParameterName)
				End If
			Next

			' Build SQL SELECT statement
			Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL]" + _
				", [LastUpdated], [DBTimeStamp], [HQID], [Code]" + _
				" FROM [ShippingCarrier]"

			' Add WHERE clause, if supplied
			If lstWhereConditions.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhereConditions.ToArray, " AND ")
			End If

			' Open data adapter
			Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)

					' Fill dataset
					Dim dsTemp As New clsDsShippingCarrier
					daTemp.Fill(dsTemp, "ShippingCarrier")
					Return dsTemp
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.GetRecord: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Function


	' Allow only column names with an optional sort direction in an ORDER BY clause
	Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String

		' An item is an identifier that may be bracketed and may be dotted, such as Name, [Code]
		' or t.[ID], optionally followed by ASC or DESC.
		Const strItem As String = "(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?"
		' The pattern is anchored at both ends, so "Name DESC, [Code]" passes but "Name; DELETE"
		' or an empty string fails. Nothing also fails, which means every sorted query needs at
		' least one column.
		If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*" & strItem & "(\s*,\s*" & strItem & ")*\s*$", RegexOptions.IgnoreCase) Then
			Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		End If
		' The validated text is returned unchanged, including its original spacing and case.
		Return strOrderBy

	End Function


#End Region

#Region " Delete Methods "

	''' <summary>
	''' Opens its own connection from the configured connection string, so the delete commits on its
	''' own and cannot join a caller's transaction.
	''' </summary>
	Friend Shared Sub Delete(ByVal intID As Integer)

		Try

			' Build SQL DELETE statement
			Dim strSql As String = "DELETE FROM [ShippingCarrier]" + _
				" WHERE [ID] = @ID"

			' Open connection
			Using scTemp As New SqlConnection(Settings.RmsConnectionString)
				scTemp.Open()

				' Open command
				Using cmdTemp As New SqlCommand(strSql, scTemp)
					cmdTemp.CommandTimeout = 15
					cmdTemp.Parameters.AddWithValue("@ID", intID)

					' The affected row count is ignored, so deleting an ID that does not exist
					' finishes without error.
					cmdTemp.ExecuteNonQuery()
				End Using
				scTemp.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.Delete: Error deleting data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Sub


	''' <summary>
	''' The caller owns scConnection and must have it open. Because no transaction is set, the
	''' command fails if that connection has a pending local transaction.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)

		Try

			' Build SQL DELETE statement
			Dim strSql As String = "DELETE FROM [ShippingCarrier]" + _
				" WHERE [ID] = @ID"

			' Open command
			Using cmdTemp As New SqlCommand(strSql, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)

				cmdTemp.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.Delete: Error deleting data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Sub


	''' <summary>
	''' Use this overload to delete inside the caller's transaction so that it commits or rolls back
	''' with the other work.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

		Try

			' Build SQL DELETE statement
			Dim strSql As String = "DELETE FROM [ShippingCarrier]" + _
				" WHERE [ID] = @ID"

			' Open command
			Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)

				cmdTemp.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.Delete: Error deleting data from table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Sub


#End Region

#Region " Row Lookup Methods "

	''' <summary>
	''' Searches rows already loaded in dtTable instead of the database and returns the first match,
	''' or Nothing if there is none. Parameter values are written into a DataColumn filter
	''' expression, so their type decides the format. With no parameters, the filter is empty and
	''' the first row of the table is returned.
	''' </summary>
	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtShippingCarrier, ByVal ParamArray aspParams() As SqlParameter) As clsDrShippingCarrier

		Dim lstWhereConditions As New List(Of String)

		Try
			' Build WHERE clause conditions
			For Each spThisParam As SqlParameter In aspParams
				If (Not spThisParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If
				If (TypeOf spThisParam.Value Is String) Then
					' Substring(1) drops only the first "@". Doubling single quotes keeps a value
					' like O'Brien inside the literal: Name = 'O''Brien'.
					lstWhereConditions.Add(spThisParam.ParameterName.Substring(1) & " = '" & CStr(spThisParam.Value).Replace("'", "''") & "'")
				ElseIf (TypeOf spThisParam.Value Is Boolean) Then
					' A Boolean is compared as its text, for example Active = 'True'.
					lstWhereConditions.Add(spThisParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spThisParam.Value)) & "'")
				ElseIf (TypeOf spThisParam.Value Is DateTime) Then
					' Dates are wrapped in # and formatted with the invariant culture, so the
					' filter does not depend on the current regional settings.
					lstWhereConditions.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spThisParam.ParameterName.Substring(1) & " = #{0}#", spThisParam.Value))
				ElseIf IsNumeric(spThisParam.Value) Then
					' Invariant number formatting keeps the decimal point as ".", so 2.5 gives
					' "Rate = 2.5" rather than "Rate = 2,5".
					lstWhereConditions.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spThisParam.ParameterName.Substring(1) & " = {0}", spThisParam.Value))
				Else
					' Any other value type, including DBNull, cannot be expressed here and is
					' rejected.
					Throw New ApplicationException("Cannot select by data type '" & spThisParam.Value.GetType().ToString & "' on field [" & spThisParam.ParameterName.Substring(1) & "]")
				End If
			Next

			' Lookup row in table
			Dim drFound As clsDrShippingCarrier() = DirectCast(dtTable.Select(String.Join(" AND ", lstWhereConditions.ToArray())), clsDrShippingCarrier())

			' Return found row, if any
			If drFound Is Nothing OrElse drFound.Length = 0 Then
				Return Nothing
			Else
				' Only the first matching row is returned, even when several rows match.
				Return drFound(0)
			End If
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.LookupDataRowFromTable: Error filtering data in table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Function


#End Region

#Region " Row Copy Methods "

	''' <summary>
	''' Builds the same filter as LookupDataRowFromTable but returns every matching row in a new
	''' table. dtTable itself is left unchanged.
	''' </summary>
	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtShippingCarrier, ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingCarrier

		Dim lstWhereConditions As New List(Of String)

		Try
			' Build WHERE clause conditions
			For Each spThisParam As SqlParameter In aspParams
				If (Not spThisParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
				End If
				If (TypeOf spThisParam.Value Is String) Then
					lstWhereConditions.Add(spThisParam.ParameterName.Substring(1) & " = '" & CStr(spThisParam.Value).Replace("'", "''") & "'")
				ElseIf (TypeOf spThisParam.Value Is Boolean) Then
					lstWhereConditions.Add(spThisParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spThisParam.Value)) & "'")
				ElseIf (TypeOf spThisParam.Value Is DateTime) Then
					lstWhereConditions.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spThisParam.ParameterName.Substring(1) & " = #{0}#", spThisParam.Value))
				ElseIf IsNumeric(spThisParam.Value) Then
					lstWhereConditions.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spThisParam.ParameterName.Substring(1) & " = {0}", spThisParam.Value))
				Else
					Throw New ApplicationException("Cannot select by data type '" & spThisParam.Value.GetType().ToString & "' on field [" & spThisParam.ParameterName.Substring(1) & "]")
				End If
			Next

			' Lookup row in table
			Dim dtReturn As New clsDtShippingCarrier
			' With no parameters, the filter is an empty string and every row is copied.
			Dim drFound As clsDrShippingCarrier() = DirectCast(dtTable.Select(String.Join(" AND ", lstWhereConditions.ToArray())), clsDrShippingCarrier())
			If Not drFound Is Nothing Then
				For Each drThis As clsDrShippingCarrier In drFound
					' ImportRow copies each row's values and row state into dtReturn, so edits to
					' the returned rows do not touch dtTable.
					dtReturn.ImportRow(drThis)
				Next
			End If

			' Return found rows, if any
			Return dtReturn
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbShippingCarrier.LookupDataTableFromTable: Error filtering data in table ""ShippingCarrier"": " & ex.Message, ex)
		End Try

	End Function


#End Region

End Class
