Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbMacro

#Region "Methods - Private - Validation"

	''' <summary>
	''' Returns True if the given name is a column of the table "Macro".
	''' </summary>
	Private Shared Function IsMacroColumn(ByVal strName As String) As Boolean
		Dim astrColumns() As String = {"ID", "RegisterID", "Caption", "AssignmentNumber", "DBTimeStamp"}
		For Each strColumn As String In astrColumns
			If String.Equals(strColumn, strName, StringComparison.OrdinalIgnoreCase) Then Return True
		Next
		Return False
	End Function

	''' <summary>
	''' Checks that an order by phrase only names columns of the table "Macro", each optionally followed by ASC or DESC.
	''' </summary>
	Private Shared Sub ValidateOrderBy(ByVal strOrderBy As String)
		If strOrderBy Is Nothing Then Throw New ApplicationException("Invalid ORDER BY phrase.")
		For Each strTerm As String In strOrderBy.Split(","c)
			Dim astrParts() As String = strTerm.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
			If astrParts.Length = 0 OrElse astrParts.Length > 2 OrElse Not IsMacroColumn(astrParts(0).TrimStart("["c).TrimEnd("]"c)) Then
				Throw New ApplicationException("Invalid ORDER BY phrase: " & strOrderBy)
			End If
			If astrParts.Length = 2 AndAlso Not (String.Equals(astrParts(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(astrParts(1), "DESC", StringComparison.OrdinalIgnoreCase)) Then
				Throw New ApplicationException("Invalid ORDER BY phrase: " & strOrderBy)
			End If
		Next
	End Sub

#End Region

#Region "Methods - Public - GetDataTable"

	''' <summary>
	''' Returns a strongly typed DataTable from the table "Macro" filtered by one or more fields.
	''' </summary>
	''' <param name="scConnection">The connection object to use</param>
	''' <param name="aspParams">One or more parameters to filter on. Must begin with a '@' and its name must match a column in the table.</param>
	''' <returns>A strongly typed DataTable</returns>
	''' <remarks>Generally do not edit within this method as it may be regenerated</remarks>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDtMacro

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro]"

			For Each spCurr As SqlParameter In aspParams
				If Not spCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
				If Not IsMacroColumn(spCurr.ParameterName.Trim("@"c)) Then Throw New ApplicationException("Parameter name does not match a column. Parameter: " & spCurr.ParameterName)
				astrWhere.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
			Next

			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim dt As New clsDtMacro
					daToExecute.Fill(dt)
					Return dt
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a strongly typed DataTable from the table "Macro" filtered by one or more fields and sorted by a SQL ORDER BY string.
	''' </summary>
	''' <param name="strOrderBy">The order by phrase. Do not include "ORDER BY". i.e.: LastName ASC, Zipcode DESC</param>
	''' <param name="scConnection">The connection object to use</param>
	''' <param name="aspParams">One or more parameters to filter on. Must begin with a '@' and its name must match a column in the table.</param>
	''' <returns>A strongly typed DataTable</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDtMacro

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro]"

			For Each spCurr As SqlParameter In aspParams
				If Not spCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
				If Not IsMacroColumn(spCurr.ParameterName.Trim("@"c)) Then Throw New ApplicationException("Parameter name does not match a column. Parameter: " & spCurr.ParameterName)
				astrWhere.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
			Next

			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			ValidateOrderBy(strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim dt As New clsDtMacro
					daToExecute.Fill(dt)
					Return dt
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a strongly typed DataTable from the table "Macro" filtered by one or more fields using LIKE instead of equals.
	''' </summary>
	''' <param name="scConnection">The connection object to use</param>
	''' <param name="aspParams">One or more parameters to filter on. Must begin with a '@' and its name must match a column in the table.</param>
	''' <returns>A strongly typed DataTable</returns>
	''' <remarks>Generally do not edit within this method as it may be regenerated</remarks>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDtMacro

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro]"

			For Each spCurr As SqlParameter In aspParams
				If Not spCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
				If Not IsMacroColumn(spCurr.ParameterName.Trim("@"c)) Then Throw New ApplicationException("Parameter name does not match a column. Parameter: " & spCurr.ParameterName)
				If TypeOf spCurr.Value Is String Then
					astrWhere.Add("[" & spCurr.ParameterName.Trim("@"c) & "] LIKE " & spCurr.ParameterName)
				Else
					astrWhere.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
				End If
			Next

			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim dt As New clsDtMacro
					daToExecute.Fill(dt)
					Return dt
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a strongly typed DataTable from the table "Macro" filtered by one or more fields using LIKE instead of equals and sorted by a SQL ORDER BY string.
	''' </summary>
	''' <param name="strOrderBy">The order by phrase. Do not include "ORDER BY". i.e.: LastName ASC, Zipcode DESC</param>
	''' <param name="scConnection">The connection object to use</param>
	''' <param name="aspParams">One or more parameters to filter on. Must begin with a '@' and its name must match a column in the table.</param>
	''' <returns>A strongly typed DataTable</returns>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDtMacro

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro]"

			For Each spCurr As SqlParameter In aspParams
				If Not spCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
				If Not IsMacroColumn(spCurr.ParameterName.Trim("@"c)) Then Throw New ApplicationException("Parameter name does not match a column. Parameter: " & spCurr.ParameterName)
				If TypeOf spCurr.Value Is String Then
					astrWhere.Add("[" & spCurr.ParameterName.Trim("@"c) & "] LIKE " & spCurr.ParameterName)
				Else
					astrWhere.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
				End If
			Next

			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			ValidateOrderBy(strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim dt As New clsDtMacro
					daToExecute.Fill(dt)
					Return dt
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a strongly typed DataTable from the table "Macro" for a given primary key
	''' </summary>
	''' <param name="scConnection">The connection object to use</param>
	''' <param name="intID">[ID] - int</param>
	''' <returns>A strongly typed DataTable</returns>
	''' <remarks>Generally do not edit within this method as it may be regenerated</remarks>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
		ByVal intID As Integer) As clsDtMacro

		Try
			Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro] WHERE [ID] = @ID"

			Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim dt As New clsDtMacro
					daToExecute.Fill(dt)
					Return dt
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a strongly typed DataTable from the table "Macro" for a given primary key and sorted by a SQL ORDER BY string.
	''' </summary>
	''' <param name="strOrderBy">The order by phrase. Do not include "ORDER BY". i.e.: LastName ASC, Zipcode DESC</param>
	''' <param name="scConnection">The connection object to use</param>
	''' <param name="intID">[ID] - int</param>
	''' <returns>A strongly typed DataTable</returns>
	''' <remarks>Generally do not edit within this method as it may be regenerated</remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal intID As Integer) As clsDtMacro

		Try
			ValidateOrderBy(strOrderBy)
			Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim dt As New clsDtMacro
					daToExecute.Fill(dt)
					Return dt
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "Methods - Public - GetDataSet"

	''' <summary>
	''' Returns a strongly typed DataSet from the the table "Macro"
	''' </summary>
	''' <param name="scConnection">The connection object to use</param>
	''' <returns>A strongly typed DataSet</returns>
	''' <remarks>Generally do not edit within this method as it may be regenerated</remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsMacro

		Try
			Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro]"

			Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim ds As New clsDsMacro
					daToExecute.Fill(ds, "Macro")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a strongly typed DataSet from the the table "Macro" sorted by a SQL ORDER BY string.
	''' </summary>
	''' <param name="strOrderBy">The order by phrase. Do not include "ORDER BY". i.e.: LastName ASC, Zipcode DESC</param>
	''' <param name="scConnection">The connection object to use</param>
	''' <returns>A strongly typed DataSet</returns>
	''' <remarks>Generally do not edit within this method as it may be regenerated</remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection) As clsDsMacro

		Try
			ValidateOrderBy(strOrderBy)
			Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro] ORDER BY " & strOrderBy

			Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim ds As New clsDsMacro
					daToExecute.Fill(ds, "Macro")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a strongly typed DataSet from the table "Macro" filtered by one or more fields.
	''' </summary>
	''' <param name="scConnection">The connection object to use</param>
	''' <param name="aspParams">One or more parameters to filter on. Must begin with a '@' and its name must match a column in the table.</param>
	''' <returns>A strongly typed DataSet</returns>
	''' <remarks>Generally do not edit within this method as it may be regenerated</remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsMacro

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro]"

			For Each spCurr As SqlParameter In aspParams
				If Not spCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
				If Not IsMacroColumn(spCurr.ParameterName.Trim("@"c)) Then Throw New ApplicationException("Parameter name does not match a column. Parameter: " & spCurr.ParameterName)
				astrWhere.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
			Next

			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim ds As New clsDsMacro
					daToExecute.Fill(ds, "Macro")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a strongly typed DataSet from the table "Macro" filtered by one or more fields and sorted by a SQL ORDER BY string.
	''' </summary>
	''' <param name="strOrderBy">The order by phrase. Do not include "ORDER BY". i.e.: LastName ASC, Zipcode DESC</param>
	''' <param name="scConnection">The connection object to use</param>
	''' <param name="aspParams">One or more parameters to filter on. Must begin with a '@' and its name must match a column in the table.</param>
	''' <returns>A strongly typed DataSet</returns>
	''' <remarks>Generally do not edit within this method as it may be regenerated</remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsMacro

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro]"

			For Each spCurr As SqlParameter In aspParams
				If Not spCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
				If Not IsMacroColumn(spCurr.ParameterName.Trim("@"c)) Then Throw New ApplicationException("Parameter name does not match a column. Parameter: " & spCurr.ParameterName)
				astrWhere.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
			Next

			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			ValidateOrderBy(strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim ds As New clsDsMacro
					daToExecute.Fill(ds, "Macro")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a strongly typed DataSet from the table "Macro" filtered by one or more fields using LIKE instead of equals.
	''' </summary>
	''' <param name="scConnection">The connection object to use</param>
	''' <param name="aspParams">One or more parameters to filter on. Must begin with a '@' and its name must match a column in the table.</param>
	''' <returns>A strongly typed DataSet</returns>
	''' <remarks>Generally do not edit within this method as it may be regenerated</remarks>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsMacro

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro]"

			For Each spCurr As SqlParameter In aspParams
				If Not spCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
				If Not IsMacroColumn(spCurr.ParameterName.Trim("@"c)) Then Throw New ApplicationException("Parameter name does not match a column. Parameter: " & spCurr.ParameterName)
				If TypeOf spCurr.Value Is String Then
					astrWhere.Add("[" & spCurr.ParameterName.Trim("@"c) & "] LIKE " & spCurr.ParameterName)
				Else
					astrWhere.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
				End If
			Next

			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim ds As New clsDsMacro
					daToExecute.Fill(ds, "Macro")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a strongly typed DataSet from the table "Macro" filtered by one or more fields using LIKE instead of equals and sorted by a SQL ORDER BY string.
	''' </summary>
	''' <param name="strOrderBy">The order by phrase. Do not include "ORDER BY". i.e.: LastName ASC, Zipcode DESC</param>
	''' <param name="scConnection">The connection object to use</param>
	''' <param name="aspParams">One or more parameters to filter on. Must begin with a '@' and its name must match a column in the table.</param>
	''' <returns>A strongly typed DataSet</returns>
	''' <remarks>Generally do not edit within this method as it may be regenerated</remarks>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsMacro

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro]"

			For Each spCurr As SqlParameter In aspParams
				If Not spCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
				If Not IsMacroColumn(spCurr.ParameterName.Trim("@"c)) Then Throw New ApplicationException("Parameter name does not match a column. Parameter: " & spCurr.ParameterName)
				If TypeOf spCurr.Value Is String Then
					astrWhere.Add("[" & spCurr.ParameterName.Trim("@"c) & "] LIKE " & spCurr.ParameterName)
				Else
					astrWhere.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
				End If
			Next

			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			ValidateOrderBy(strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim ds As New clsDsMacro
					daToExecute.Fill(ds, "Macro")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a strongly typed DataSet from the the table "Macro" for a given primary key
	''' </summary>
	''' <param name="scConnection">The connection object to use</param>
	''' <param name="intID">[ID] - int</param>
	''' <returns>A strongly typed DataSet</returns>
	''' <remarks>Generally do not edit within this method as it may be regenerated</remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
		ByVal intID As Integer) As clsDsMacro

		Try
			Dim strSql As String = "SELECT [ID], [RegisterID], [Caption], [AssignmentNumber], [DBTimeStamp] FROM [Macro] WHERE [ID] = @ID"

			Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim ds As New clsDsMacro
					daToExecute.Fill(ds, "Macro")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

#End Region
End Class
