Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNORLELIA_ProjectConfiguration

#Region "GetDataSet Methods"

	''' <summary>
	'''  Returns a populated strongly-typed DataSet from the database based on the given sort order and filter.
	''' </summary>
	''' <param name="strOrderBy">The order by clause for this method will be appended after " ORDER BY " - so do NOT prepend with "ORDER BY"!</param>
	''' <param name="aspParams">An array of SqlParameter used to limit the records retrieved by this method. Parameter names must be the table column name prepended with an @. Multiple parameters are joined with AND.</param>
	''' <returns>A populated strongly-typed DataSet</returns>
	Friend Shared Function GetDataSetSort( _
		ByVal strOrderBy As String, _
		ByVal ParamArray aspParams As SqlParameter()) _
		As clsDsNORLELIA_ProjectConfiguration

		Dim dsReturnValue As clsDsNORLELIA_ProjectConfiguration
		Try
			Dim aWhereParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			' Each parameter name must start with "@"; Trim removes the "@" to get the column
			' name, so "@ProviderID" becomes "[ProviderID] = @ProviderID". The clauses are joined
			' with AND.
			For Each paramX As SqlParameter In aspParams
				If Not paramX.ParameterName.StartsWith("@") Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramX.ParameterName)
				aWhereParams.Add(String.Concat("[", paramX.ParameterName.Trim("@"c), "] = ", paramX.ParameterName))
			Next

			' With no parameters there is no WHERE clause, so every row in the table is returned.
			If aWhereParams.Count > 0 Then _
		strSql &= " WHERE " & Join(aWhereParams.ToArray, " AND ")
			' ORDER BY text cannot be passed as a parameter, so it is checked before it is added
			' to the SQL. Only column names with an optional ASC or DESC get through.
			If Not IsSafeOrderBy(strOrderBy) Then _
				Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
			If Not String.IsNullOrEmpty(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSql, conDB)
					' Fifteen seconds, not the 30-second default; a slower query fails here and is
					' wrapped below.
					cmdDB.CommandTimeout = 15
					' These are the caller's own SqlParameter objects. A SqlParameter can belong
					' to only one parameter collection at a time, so pass new instances on each
					' call.
					cmdDB.Parameters.AddRange(aspParams)
					Using sdaDB As New SqlDataAdapter(cmdDB)
						' Fill strongly typed dataset with data - uses default table for dataset -
						dsReturnValue = New clsDsNORLELIA_ProjectConfiguration
						' The table name must match the typed table in the dataset. Any other name
						' would make Fill create a separate untyped table and leave the typed one
						' empty.
						sdaDB.Fill(dsReturnValue, "NORLELIA_ProjectConfiguration")
					End Using
				End Using
				conDB.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Other errors are wrapped and keep the original as InnerException. The message reads
			' "GetDataSet" in every overload, so use the stack trace to tell them apart.
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return dsReturnValue
	End Function

	''' <summary>
	'''  Returns a populated strongly-typed DataSet from the database based on the parameters. Uses Like comparison for strings.
	''' </summary>
	''' <param name="aspParams">An array of SqlParameter used to limit the records retrieved by this method. Parameter names must be the table column name prepended with an @. Multiple parameters are joined with AND.</param>
	''' <returns>A populated strongly-typed DataSet</returns>
	Friend Shared Function GetDataSetLike( _
		ByVal ParamArray aspParams As SqlParameter()) _
		As clsDsNORLELIA_ProjectConfiguration

		Dim dsReturnValue As clsDsNORLELIA_ProjectConfiguration
		Try
			Dim aWhereParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			For Each paramX As SqlParameter In aspParams
				If Not paramX.ParameterName.StartsWith("@") Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramX.ParameterName)
				' Only String values are compared with LIKE, so the caller adds any % or _
				' wildcards. Values that are Nothing or DBNull fall to "=", which matches no row
				' under the default ANSI_NULLS setting.
				If TypeOf paramX.Value Is String Then
					aWhereParams.Add(String.Concat("[", paramX.ParameterName.Trim("@"c), "] LIKE ", paramX.ParameterName))
				Else
					aWhereParams.Add(String.Concat("[", paramX.ParameterName.Trim("@"c), "] = ", paramX.ParameterName))
				End If
			Next

			' With no parameters there is no WHERE clause, so every row in the table is returned.
			If aWhereParams.Count > 0 Then _
		strSql &= " WHERE " & Join(aWhereParams.ToArray, " AND ")

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSql, conDB)
					cmdDB.CommandTimeout = 15
					cmdDB.Parameters.AddRange(aspParams)
					Using sdaDB As New SqlDataAdapter(cmdDB)
						' Fill strongly typed dataset with data - uses default table for dataset -
						dsReturnValue = New clsDsNORLELIA_ProjectConfiguration
						sdaDB.Fill(dsReturnValue, "NORLELIA_ProjectConfiguration")
					End Using
				End Using
				conDB.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return dsReturnValue
	End Function

	''' <summary>
	'''  Returns a populated strongly-typed DataSet from the database based on the given sort order and filter. Uses Like comparison for strings.
	''' </summary>
	''' <param name="strOrderBy">The order by clause for this method will be appended after " ORDER BY " - so do NOT prepend with "ORDER BY"!</param>
	''' <param name="aspParams">An array of SqlParameter used to limit the records retrieved by this method. Parameter names must be the table column name prepended with an @. Multiple parameters are joined with AND.</param>
	''' <returns>A populated strongly-typed DataSet</returns>
	Friend Shared Function GetDataSetLikeSort( _
		ByVal strOrderBy As String, _
		ByVal ParamArray aspParams As SqlParameter()) _
		As clsDsNORLELIA_ProjectConfiguration

		Dim dsReturnValue As clsDsNORLELIA_ProjectConfiguration
		Try
			Dim aWhereParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			For Each paramX As SqlParameter In aspParams
				If Not paramX.ParameterName.StartsWith("@") Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramX.ParameterName)
				' Same rule as GetDataSetLike: strings use LIKE and all other values use "=".
				If TypeOf paramX.Value Is String Then
					aWhereParams.Add(String.Concat("[", paramX.ParameterName.Trim("@"c), "] LIKE ", paramX.ParameterName))
				Else
					aWhereParams.Add(String.Concat("[", paramX.ParameterName.Trim("@"c), "] = ", paramX.ParameterName))
				End If
			Next

			If aWhereParams.Count > 0 Then _
		strSql &= " WHERE " & Join(aWhereParams.ToArray, " AND ")
			' The ORDER BY text is checked only after the WHERE clause is built, but before
			' anything reaches the database.
			If Not IsSafeOrderBy(strOrderBy) Then _
				Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
			If Not String.IsNullOrEmpty(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSql, conDB)
					cmdDB.CommandTimeout = 15
					cmdDB.Parameters.AddRange(aspParams)
					Using sdaDB As New SqlDataAdapter(cmdDB)
						' Fill strongly typed dataset with data - uses default table for dataset -
						dsReturnValue = New clsDsNORLELIA_ProjectConfiguration
						sdaDB.Fill(dsReturnValue, "NORLELIA_ProjectConfiguration")
					End Using
				End Using
				conDB.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return dsReturnValue
	End Function

	''' <summary>
	''' Returns a dataset holding the row with this ID. The dataset is empty when no row has that
	''' ID.
	''' </summary>
	Friend Shared Function GetDataSet( _
		ByVal intID As System.Int32) _
		As clsDsNORLELIA_ProjectConfiguration

		Dim dsReturnValue As clsDsNORLELIA_ProjectConfiguration
		Try
			' Create the command text -
			Dim strSql As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration] WHERE [ID] = @ID"

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSql, conDB)
					cmdDB.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Int32 argument, which matches an
					' int ID column.
					cmdDB.Parameters.AddWithValue("@ID", intID)
					Using sdaDB As New SqlDataAdapter(cmdDB)
						' Fill strongly typed dataset with data - uses default table for dataset -
						dsReturnValue = New clsDsNORLELIA_ProjectConfiguration
						sdaDB.Fill(dsReturnValue, "NORLELIA_ProjectConfiguration")
					End Using
				End Using
				conDB.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return dsReturnValue
	End Function


	''' <summary>
	'''  Returns a populated strongly-typed DataSet from the database based on the given sort order and filter.
	''' </summary>
	''' <param name="strOrderBy">The order by clause for this method will be appended after " ORDER BY " - so do NOT prepend with "ORDER BY"!</param>
	''' <returns>A populated strongly-typed DataSet</returns>
	Friend Shared Function GetDataSetSort( _
		ByVal strOrderBy As String, _
		ByVal intID As System.Int32) _
		As clsDsNORLELIA_ProjectConfiguration

		Dim dsReturnValue As clsDsNORLELIA_ProjectConfiguration
		Try
			' The sort text is checked before the SQL is built. An invalid clause throws and is
			' wrapped by the catch below.
			If Not IsSafeOrderBy(strOrderBy) Then _
				Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
			' Create the command text -
			Dim strSql As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration] WHERE [ID] = @ID"
			If Not String.IsNullOrEmpty(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSql, conDB)
					cmdDB.CommandTimeout = 15
					cmdDB.Parameters.AddWithValue("@ID", intID)
					Using sdaDB As New SqlDataAdapter(cmdDB)
						' Fill strongly typed dataset with data - uses default table for dataset -
						dsReturnValue = New clsDsNORLELIA_ProjectConfiguration
						sdaDB.Fill(dsReturnValue, "NORLELIA_ProjectConfiguration")
					End Using
				End Using
				conDB.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return dsReturnValue
	End Function

#End Region

	''' <summary>
	''' Runs the same query as GetDataSet(intID) and returns a whole dataset, not a single row.
	''' </summary>
	Friend Shared Function GetRecord( _
		ByVal intID As System.Int32) _
		As clsDsNORLELIA_ProjectConfiguration

		Dim dsReturnValue As clsDsNORLELIA_ProjectConfiguration
		Try
			' Create the command text -
			Dim contract As String
			contract = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration] WHERE [ID] = @ID"

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(contract, conDB)
					cmdDB.CommandTimeout = 15
					cmdDB.Parameters.AddWithValue("@ID", intID)
					Using sdaDB As New SqlDataAdapter(cmdDB)
						' Fill strongly typed dataset with data - uses default table for dataset -
						dsReturnValue = New clsDsNORLELIA_ProjectConfiguration
						sdaDB.Fill(dsReturnValue, "NORLELIA_ProjectConfiguration")
					End Using
				End Using
				conDB.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' This message names GetRecord, unlike the GetDataSet overloads.
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetRecord: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return dsReturnValue
	End Function


	''' <summary>
	'''  Returns a populated strongly-typed DataSet from the database based on the parameters.
	''' </summary>
	''' <param name="aspParams">An array of SqlParameter used to limit the records retrieved by this method. Parameter names must be the table column name prepended with an @. Multiple parameters are joined with AND.</param>
	''' <returns>A populated strongly-typed DataSet</returns>
	Friend Shared Function GetRecord( _
		ByVal ParamArray aspParams As SqlParameter()) _
		As clsDsNORLELIA_ProjectConfiguration

		Dim dsReturnValue As clsDsNORLELIA_ProjectConfiguration
		Try
			Dim aWhereParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			For Each paramX As SqlParameter In aspParams
				If Not paramX.ParameterName.StartsWith("@") Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramX.ParameterName)
				' Exact match for every value; use GetRecordLike for pattern matching on strings.
				aWhereParams.Add(String.Concat("[", paramX.ParameterName.Trim("@"c), "] = ", paramX.ParameterName))
			Next

			If aWhereParams.Count > 0 Then _
		strSql &= " WHERE " & Join(aWhereParams.ToArray, " AND ")

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSql, conDB)
					cmdDB.CommandTimeout = 15
					cmdDB.Parameters.AddRange(aspParams)
					Using sdaDB As New SqlDataAdapter(cmdDB)
						' Fill strongly typed dataset with data - uses default table for dataset -
						dsReturnValue = New clsDsNORLELIA_ProjectConfiguration
						sdaDB.Fill(dsReturnValue, "NORLELIA_ProjectConfiguration")
					End Using
				End Using
				conDB.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetRecord: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return dsReturnValue
	End Function


	''' <summary>
	'''  Returns a populated strongly-typed DataSet from the database based on the parameters. Uses Like comparison for strings.
	''' </summary>
	''' <param name="aspParams">An array of SqlParameter used to limit the records retrieved by this method. Parameter names must be the table column name prepended with an @. Multiple parameters are joined with AND.</param>
	''' <returns>A populated strongly-typed DataSet</returns>
	Friend Shared Function GetRecordLike( _
		ByVal ParamArray aspParams As SqlParameter()) _
		As clsDsNORLELIA_ProjectConfiguration

		Dim dsReturnValue As clsDsNORLELIA_ProjectConfiguration
		Try
			Dim aWhereParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			For Each paramX As SqlParameter In aspParams
				If Not paramX.ParameterName.StartsWith("@") Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramX.ParameterName)
				' Strings use LIKE, so the caller supplies any wildcards. All other types use "=".
				If TypeOf paramX.Value Is String Then
					aWhereParams.Add(String.Concat("[", paramX.ParameterName.Trim("@"c), "] LIKE ", paramX.ParameterName))
				Else
					aWhereParams.Add(String.Concat("[", paramX.ParameterName.Trim("@"c), "] = ", paramX.ParameterName))
				End If
			Next

			If aWhereParams.Count > 0 Then _
		strSql &= " WHERE " & Join(aWhereParams.ToArray, " AND ")

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSql, conDB)
					cmdDB.CommandTimeout = 15
					cmdDB.Parameters.AddRange(aspParams)
					Using sdaDB As New SqlDataAdapter(cmdDB)
						' Fill strongly typed dataset with data - uses default table for dataset -
						dsReturnValue = New clsDsNORLELIA_ProjectConfiguration
						sdaDB.Fill(dsReturnValue, "NORLELIA_ProjectConfiguration")
					End Using
				End Using
				conDB.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetRecord: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return dsReturnValue
	End Function

	''' <summary>
	''' Uses the caller's connection and never disposes it. Fill opens a closed connection and
	''' closes it again, and leaves an already-open connection open.
	''' </summary>
	Friend Shared Function GetDataRow( _
		ByVal scConnection As SqlConnection) _
		As clsDrNORLELIA_ProjectConfiguration

		Dim drReturnValue As clsDrNORLELIA_ProjectConfiguration = Nothing
		Try
			' Create the command text -
			Dim strSql As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			' There is no WHERE and no ORDER BY, so which row comes back first is up to SQL
			' Server.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaDB As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtNORLELIA_ProjectConfiguration
						sdaDB.Fill(dtTable)
						' Returns Nothing when the table is empty, so callers must check for
						' Nothing before use.
						If dtTable.Rows.Count > 0 Then _
					drReturnValue = DirectCast(dtTable.Rows(0), clsDrNORLELIA_ProjectConfiguration)
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataRow: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return drReturnValue
	End Function

	''' <summary>
	''' Exact-match filter on the caller's connection. Only the first matching row is returned, and
	''' Nothing if none match.
	''' </summary>
	Friend Shared Function GetDataRow( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams As SqlParameter()) _
		As clsDrNORLELIA_ProjectConfiguration

		Dim drReturnValue As clsDrNORLELIA_ProjectConfiguration = Nothing
		Try
			Dim aWhereParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			For Each paramX As SqlParameter In aspParams
				If Not paramX.ParameterName.StartsWith("@") Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramX.ParameterName)
				aWhereParams.Add(String.Concat("[", paramX.ParameterName.Trim("@"c), "] = ", paramX.ParameterName))
			Next

			If aWhereParams.Count > 0 Then _
		strSql &= " WHERE " & Join(aWhereParams.ToArray, " AND ")

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' These parameter objects now belong to this command's collection for the rest of
				' the call.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaDB As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtNORLELIA_ProjectConfiguration
						sdaDB.Fill(dtTable)
						' Returns Nothing when nothing matches. If several rows match, only the
						' first is returned, and their order is not defined.
						If dtTable.Rows.Count > 0 Then _
					drReturnValue = DirectCast(dtTable.Rows(0), clsDrNORLELIA_ProjectConfiguration)
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataRow: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return drReturnValue
	End Function

	''' <summary>
	''' Strings use LIKE and other values use "=". Only the first matching row is returned, and
	''' Nothing if none match.
	''' </summary>
	Friend Shared Function GetDataRowLike( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams As SqlParameter()) _
		As clsDrNORLELIA_ProjectConfiguration

		Dim drReturnValue As clsDrNORLELIA_ProjectConfiguration = Nothing
		Try
			Dim aWhereParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			For Each paramX As SqlParameter In aspParams
				If Not paramX.ParameterName.StartsWith("@") Then _
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramX.ParameterName)
				' Strings use LIKE and other values use "=", as in the other Like methods.
				If TypeOf paramX.Value Is String Then
					aWhereParams.Add(String.Concat("[", paramX.ParameterName.Trim("@"c), "] LIKE ", paramX.ParameterName))
				Else
					aWhereParams.Add(String.Concat("[", paramX.ParameterName.Trim("@"c), "] = ", paramX.ParameterName))
				End If
			Next

			If aWhereParams.Count > 0 Then _
		strSql &= " WHERE " & Join(aWhereParams.ToArray, " AND ")

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaDB As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtNORLELIA_ProjectConfiguration
						sdaDB.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then _
					drReturnValue = DirectCast(dtTable.Rows(0), clsDrNORLELIA_ProjectConfiguration)
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataRow: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try

		Return drReturnValue
	End Function

	''' <summary>
	'''  Checks that an order by clause only lists column names, each optionally followed by ASC or DESC.
	''' </summary>
	Private Shared Function IsSafeOrderBy(ByVal strOrderBy As String) As Boolean
		' Null or empty text is accepted without the pattern check.
		If String.IsNullOrEmpty(strOrderBy) Then Return True
		' Each comma-separated item is a word, optionally in brackets and optionally with one
		' dotted prefix, then an optional ASC or DESC in any case. "[ProviderID] desc, t.ID"
		' passes; "ID; SELECT 1" and "LEN(Options)" fail.
		Return Regex.IsMatch(strOrderBy, _
			"^\s*\[?\w+\]?(\.\[?\w+\]?)?(\s+(ASC|DESC))?\s*(,\s*\[?\w+\]?(\.\[?\w+\]?)?(\s+(ASC|DESC))?\s*)*$", _
			RegexOptions.IgnoreCase)
	End Function
End Class
