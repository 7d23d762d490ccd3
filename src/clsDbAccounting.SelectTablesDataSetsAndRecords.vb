' Reads rows of the Accounting table into a typed data table or typed dataset, using the same
' fixed column list for every query. Methods that filter by column build a WHERE clause from the
' names of the SqlParameters passed in, and methods that sort build an ORDER BY clause from a
' caller's sort string. Both names and sort strings are checked against the shared
' mastrAccountingColumns list before any SQL is sent, so only listed column names ever appear in
' the command text. Each loader opens its own connection, fills the result, disposes everything,
' and wraps any failure in an ApplicationException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccounting

#Region " Table Loading Methods "

	''' <summary>
	''' Allowed column names in their declared spelling, in the same order as the SELECT lists
	''' below; both validators depend on this list alone, so adding a column to the queries also
	''' means adding it here.
	''' </summary>
	Private Shared ReadOnly mastrAccountingColumns As String() = {"ID", "TableName", "FieldName", "DetailID", "Description", "DebitAccount", "CreditAccount", "DBTimeStamp", "StoreID", "DisplayPosition"}

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Returns the column name as declared in table "Accounting", or throws if the table has no such column.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Private Shared Function SafeAccountingColumn(ByVal strColumn As String) As String
		' The match ignores case but returns the list's own spelling, so input such as "storeid"
		' becomes "StoreID" and only these fixed strings are placed inside square brackets in SQL.
		For Each strName As String In mastrAccountingColumns
			If String.Equals(strName, strColumn, StringComparison.OrdinalIgnoreCase) Then Return strName
		Next
		' Also reached for an empty name, for example a parameter named "@" or a sort item "[]"
		' once the surrounding characters have been trimmed.
		Throw New ApplicationException("Unknown column name: " & strColumn)
	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Builds an ORDER BY list from column names of table "Accounting", each optionally followed by ASC or DESC.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Private Shared Function SafeAccountingOrderBy(ByVal strOrderBy As String) As String
		Dim astrItems As New List(Of String)

		' A null sort string becomes empty, and splitting an empty string yields one empty item,
		' which fails the length check below; so an empty or null sort order throws instead of
		' producing a bare ORDER BY. A trailing comma such as "ID," fails the same way.
		For Each strItem As String In If(strOrderBy, "").Split(","c)
			' Splitting on spaces and tabs with empty entries removed accepts "ID    DESC"; each
			' comma-separated item must be a column alone or a column plus a direction, so "ID
			' DESC X" (three parts) throws.
			Dim astrParts As String() = strItem.Trim.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
			If astrParts.Length < 1 OrElse astrParts.Length > 2 Then _
			 Throw New ApplicationException("Invalid sort order: " & strOrderBy)

			' Square brackets the caller may have written are stripped, the name is checked, then
			' brackets are added back around the declared spelling: "[displayposition]" becomes
			' "[DisplayPosition]".
			Dim strItemSQL As String = "[" & SafeAccountingColumn(astrParts(0).Trim("["c, "]"c)) & "]"
			If astrParts.Length = 2 Then
				' Only ASC or DESC, in any case, is accepted as the second word; it is written out
				' in upper case.
				If String.Equals(astrParts(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse _
				 String.Equals(astrParts(1), "DESC", StringComparison.OrdinalIgnoreCase) Then
					strItemSQL &= " " & astrParts(1).ToUpperInvariant()
				Else
					Throw New ApplicationException("Invalid sort order: " & strOrderBy)
				End If
			End If
			astrItems.Add(strItemSQL)
		Next

		' Example: "description desc, [ID]" becomes "[Description] DESC, [ID]".
		Return Join(astrItems.ToArray, ", ")
	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Loads a sorted datatable based on given parameters.  If no parameters are given, the whole table is retrieved.  Use % wildcard in string paramters for fuzzy searching.
	''' </summary>
	''' <returns>clsDataTable</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Overloads Function GetDataTableLikeSort(ByVal strOrderBy As String, _
						 ByVal ParamArray aspParams As SqlParameter()) As clsDtAccounting
		' Validation of parameter names and of the sort string runs inside the Try, so a bad
		' column or sort surfaces as the wrapped ApplicationException below, with the validation
		' error as its inner exception.
		Try
			Dim strSQL As String
			Dim astrWhere As New List(Of String)

			strSQL = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " & _
			 "FROM [Accounting]"

			' Each parameter's name, without the leading "@", must be a column name; the value
			' itself is bound as a parameter and never written into the SQL text.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' A String value selects LIKE, so % and _ in it act as wildcards; any other value,
				' including Nothing, is compared with =.
				If TypeOf spParam.Value Is String Then
					astrWhere.Add("[" & SafeAccountingColumn(spParam.ParameterName.Trim("@"c)) & "] LIKE " & spParam.ParameterName)
				Else
					astrWhere.Add("[" & SafeAccountingColumn(spParam.ParameterName.Trim("@"c)) & "] = " & spParam.ParameterName)
				End If
			Next
			' Example: @Description = "Sales%" and @StoreID = 3 give "WHERE [Description] LIKE
			' @Description AND [StoreID] = @StoreID". With no parameters no WHERE is added and the
			' whole table is read.
			If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

			' ORDER BY is always appended, so this method requires a non-empty, valid sort string.
			strSQL &= " ORDER BY " & SafeAccountingOrderBy(strOrderBy)

			' Each call uses its own connection. It is opened here, so Fill uses it as it is and
			' the Using block closes it.
			Using oCN As New SqlConnection(Settings.RmsConnectionString)
				oCN.Open()

				Using oCmd As New SqlCommand(strSQL, oCN)
					' Seconds allowed for the query before the command times out.
					oCmd.CommandTimeout = 15
					' The caller's parameter objects are attached to this command; their names
					' must match the placeholders written into the WHERE clause above.
					oCmd.Parameters.AddRange(aspParams)

					Using oDA As New SqlDataAdapter(oCmd)
						' The result is returned by assigning to the function name; if Fill
						' throws, the exception leaves through the Catch blocks instead.
						GetDataTableLikeSort = New clsDtAccounting
						oDA.Fill(GetDataTableLikeSort)
					End Using
				End Using

				oCN.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Thread aborts are passed on unchanged instead of being wrapped like other errors.
			Throw
		Catch ex As Exception
			' Every other failure, including the validation errors, is wrapped with the table name
			' and the original message, and the original is kept as the inner exception.
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data " & _
			 "from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Loads a single record to a datatable based on given parameters
	''' </summary>
	''' <returns>clsDataTable</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Overloads Function GetDataTable(ByVal intID As Integer) As clsDtAccounting
		Try
			Dim strSQL As String

			strSQL = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " & _
			 "FROM [Accounting] " & _
			 "WHERE [ID] = @ID"

			Using oCN As New SqlConnection(Settings.RmsConnectionString)
				oCN.Open()

				Using oCmd As New SqlCommand(strSQL, oCN)
					oCmd.CommandTimeout = 15
					' The integer ID is bound as a parameter; an ID with no matching row gives an
					' empty table, not an error.
					oCmd.Parameters.AddWithValue("@ID", intID)

					Using oDA As New SqlDataAdapter(oCmd)
						GetDataTable = New clsDtAccounting
						oDA.Fill(GetDataTable)
					End Using
				End Using

				oCN.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data " & _
			 "from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Loads a single record to a datatable based on given parameters
	''' </summary>
	''' <returns>clsDataTable</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtAccounting
		Try
			Dim strSQL As String

			' The sort string is checked while the SQL text is built, before the connection opens,
			' so a bad sort never reaches the database.
			strSQL = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " & _
			 "FROM [Accounting] " & _
			 "WHERE [ID] = @ID " & _
			 "ORDER BY " & SafeAccountingOrderBy(strOrderBy)

			Using oCN As New SqlConnection(Settings.RmsConnectionString)
				oCN.Open()

				Using oCmd As New SqlCommand(strSQL, oCN)
					oCmd.CommandTimeout = 15
					oCmd.Parameters.AddWithValue("@ID", intID)

					Using oDA As New SqlDataAdapter(oCmd)
						GetDataTableSort = New clsDtAccounting
						oDA.Fill(GetDataTableSort)
					End Using
				End Using

				oCN.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data " & _
			 "from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Loads the whole table to a dataset.
	''' </summary>
	''' <returns>clsDsAccounting</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSet() As clsDsAccounting
		Try
			Dim strSQL As String

			' No WHERE or ORDER BY, so the whole table is read in whatever order the server
			' returns it.
			strSQL = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " & _
			 "FROM [Accounting]"

			Using oCN As New SqlConnection(Settings.RmsConnectionString)
				oCN.Open()

				Using oCmd As New SqlCommand(strSQL, oCN)
					oCmd.CommandTimeout = 15

					Using oDA As New SqlDataAdapter(oCmd)
						GetDataSet = New clsDsAccounting
						' Naming the table "Accounting" makes Fill put the rows into the dataset's
						' table of that name.
						oDA.Fill(GetDataSet, "Accounting")
					End Using
				End Using

				oCN.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data " & _
			 "from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Loads the whole table to a dataset.
	''' </summary>
	''' <returns>clsDsAccounting</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsAccounting
		Try
			Dim strSQL As String

			' Whole table, sorted by the checked sort string; an empty sort string throws.
			strSQL = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " & _
			 "FROM [Accounting] " & _
			 "ORDER BY " & SafeAccountingOrderBy(strOrderBy)

			Using oCN As New SqlConnection(Settings.RmsConnectionString)
				oCN.Open()

				Using oCmd As New SqlCommand(strSQL, oCN)
					oCmd.CommandTimeout = 15

					Using oDA As New SqlDataAdapter(oCmd)
						GetDataSetSort = New clsDsAccounting
						oDA.Fill(GetDataSetSort, "Accounting")
					End Using
				End Using

				oCN.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data " & _
			 "from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Loads a dataset based on given parameters.  If no parameters are given, the whole table is retrieved.
	''' </summary>
	''' <param name="aspParams">SqlParameter() containing parameters to create where clause from</param>
	''' <returns>clsDsAccounting</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams As SqlParameter()) As clsDsAccounting
		' A call with no arguments binds to the parameterless GetDataSet overload, not to this
		' one, because VB prefers an overload that needs no ParamArray expansion.
		Try
			Dim strSQL As String
			Dim astrWhere As New List(Of String)

			strSQL = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " & _
			 "FROM [Accounting]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Unlike the Like variants, every parameter here uses =, even a string, so a % in
				' a value is matched literally rather than as a wildcard.
				astrWhere.Add("[" & SafeAccountingColumn(spParam.ParameterName.Trim("@"c)) & "] = " & spParam.ParameterName)
			Next
			' Conditions are joined with AND, so each added parameter narrows the result further.
			If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

			Using oCN As New SqlConnection(Settings.RmsConnectionString)
				oCN.Open()

				Using oCmd As New SqlCommand(strSQL, oCN)
					oCmd.CommandTimeout = 15
					oCmd.Parameters.AddRange(aspParams)

					Using oDA As New SqlDataAdapter(oCmd)
						GetDataSet = New clsDsAccounting
						oDA.Fill(GetDataSet, "Accounting")
					End Using
				End Using

				oCN.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data " & _
			 "from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Loads a dataset based on given parameters.  If no parameters are given, the whole table is retrieved.
	''' </summary>
	''' <param name="aspParams">SqlParameter() containing parameters to create where clause from</param>
	''' <returns>clsDsAccounting</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDsAccounting
		Try
			Dim strSQL As String
			Dim astrWhere As New List(Of String)

			strSQL = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " & _
			 "FROM [Accounting]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Same filtering rules as GetDataSet: equality on each named column, with names
				' checked against the allowed list.
				astrWhere.Add("[" & SafeAccountingColumn(spParam.ParameterName.Trim("@"c)) & "] = " & spParam.ParameterName)
			Next
			If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			' ORDER BY follows the WHERE clause, and the sort string is required.
			strSQL &= " ORDER BY " & SafeAccountingOrderBy(strOrderBy)

			Using oCN As New SqlConnection(Settings.RmsConnectionString)
				oCN.Open()

				Using oCmd As New SqlCommand(strSQL, oCN)
					oCmd.CommandTimeout = 15
					oCmd.Parameters.AddRange(aspParams)

					Using oDA As New SqlDataAdapter(oCmd)
						GetDataSetSort = New clsDsAccounting
						oDA.Fill(GetDataSetSort, "Accounting")
					End Using
				End Using

				oCN.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data " & _
			 "from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Loads a dataset based on given parameters.  If no parameters are given, the whole table is retrieved.  Use % wildcard in string paramters for fuzzy searching. For example: WHERE [Name] LIKE 'John%'
	''' </summary>
	''' <param name="aspParams">SqlParameter() containing parameters to create where clause from</param>
	''' <returns>clsDsAccounting</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams As SqlParameter()) As clsDsAccounting
		Try
			Dim strSQL As String
			Dim astrWhere As New List(Of String)

			strSQL = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " & _
			 "FROM [Accounting]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Strings are matched with LIKE, so a caller who wants an exact string match must
				' leave out % and _, or escape them.
				If TypeOf spParam.Value Is String Then
					astrWhere.Add("[" & SafeAccountingColumn(spParam.ParameterName.Trim("@"c)) & "] LIKE " & spParam.ParameterName)
				Else
					astrWhere.Add("[" & SafeAccountingColumn(spParam.ParameterName.Trim("@"c)) & "] = " & spParam.ParameterName)
				End If
			Next
			' With no parameters the whole table is read, with no guaranteed order.
			If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

			Using oCN As New SqlConnection(Settings.RmsConnectionString)
				oCN.Open()

				Using oCmd As New SqlCommand(strSQL, oCN)
					oCmd.CommandTimeout = 15
					oCmd.Parameters.AddRange(aspParams)

					Using oDA As New SqlDataAdapter(oCmd)
						GetDataSetLike = New clsDsAccounting
						oDA.Fill(GetDataSetLike, "Accounting")
					End Using
				End Using

				oCN.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data " & _
			 "from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Loads a dataset based on given parameters.  If no parameters are given, the whole table is retrieved.  Use % wildcard in string paramters for fuzzy searching. For example: WHERE [Name] LIKE 'John%'
	''' </summary>
	''' <param name="aspParams">SqlParameter() containing parameters to create where clause from</param>
	''' <returns>clsDsAccounting</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDsAccounting
		Try
			Dim strSQL As String
			Dim astrWhere As New List(Of String)

			strSQL = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " & _
			 "FROM [Accounting]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Same rule as GetDataSetLike: a String value selects LIKE and anything else
				' selects =.
				If TypeOf spParam.Value Is String Then
					astrWhere.Add("[" & SafeAccountingColumn(spParam.ParameterName.Trim("@"c)) & "] LIKE " & spParam.ParameterName)
				Else
					astrWhere.Add("[" & SafeAccountingColumn(spParam.ParameterName.Trim("@"c)) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			' Sorting is added after the filter, so a sort string that fails validation aborts the
			' whole call even when the filter is valid.
			strSQL &= " ORDER BY " & SafeAccountingOrderBy(strOrderBy)

			Using oCN As New SqlConnection(Settings.RmsConnectionString)
				oCN.Open()

				Using oCmd As New SqlCommand(strSQL, oCN)
					oCmd.CommandTimeout = 15
					oCmd.Parameters.AddRange(aspParams)

					Using oDA As New SqlDataAdapter(oCmd)
						GetDataSetLikeSort = New clsDsAccounting
						oDA.Fill(GetDataSetLikeSort, "Accounting")
					End Using
				End Using

				oCN.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data " & _
			 "from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Loads a single record to a dataset based on given parameters
	''' </summary>
	''' <returns>clsDsAccounting</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsAccounting
		Try
			Dim strSQL As String

			strSQL = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " & _
			 "FROM [Accounting] " & _
			 "WHERE [ID] = @ID"

			Using oCN As New SqlConnection(Settings.RmsConnectionString)
				oCN.Open()

				Using oCmd As New SqlCommand(strSQL, oCN)
					oCmd.CommandTimeout = 15
					' The ID is bound as a parameter; no matching row leaves the Accounting table
					' in the dataset empty.
					oCmd.Parameters.AddWithValue("@ID", intID)

					Using oDA As New SqlDataAdapter(oCmd)
						GetDataSet = New clsDsAccounting
						oDA.Fill(GetDataSet, "Accounting")
					End Using
				End Using

				oCN.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data " & _
			 "from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Loads a single record to a dataset based on given parameters
	''' </summary>
	''' <returns>clsDsAccounting</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsAccounting
		Try
			Dim strSQL As String

			strSQL = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " & _
			 "FROM [Accounting] " & _
			 "WHERE [ID] = @ID " & _
			 "ORDER BY " & SafeAccountingOrderBy(strOrderBy)

			Using oCN As New SqlConnection(Settings.RmsConnectionString)
				oCN.Open()

				Using oCmd As New SqlCommand(strSQL, oCN)
					oCmd.CommandTimeout = 15
					oCmd.Parameters.AddWithValue("@ID", intID)

					Using oDA As New SqlDataAdapter(oCmd)
						GetDataSetSort = New clsDsAccounting
						oDA.Fill(GetDataSetSort, "Accounting")
					End Using
				End Using

				oCN.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data " & _
			 "from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Loads a single record to a dataset based on given parameters
	''' </summary>
	''' <returns>clsDsAccounting</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsAccounting
		Try
			Dim strSQL As String

			strSQL = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] " & _
			 "FROM [Accounting] " & _
			 "WHERE [ID] = @ID"

			Using oCN As New SqlConnection(Settings.RmsConnectionString)
				oCN.Open()

				Using oCmd As New SqlCommand(strSQL, oCN)
					oCmd.CommandTimeout = 15
					' The same query as GetDataSet(intID): the ID is bound as a parameter and the
					' rows are put into the dataset's Accounting table.
					oCmd.Parameters.AddWithValue("@ID", intID)

					Using oDA As New SqlDataAdapter(oCmd)
						GetRecord = New clsDsAccounting
						oDA.Fill(GetRecord, "Accounting")
					End Using
				End Using

				oCN.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Failures are wrapped the same way as in the other loaders, with the original error
			' kept as the inner exception.
			Throw New ApplicationException("clsDbAccounting.GetRecord: Error retrieving data " & _
			 "from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
