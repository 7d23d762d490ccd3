Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplierList

#Region " GetDataTableSort "

	''' <summary>
	'''     Retrieves records from the database table "SupplierList" and fills a datatable.
	''' </summary>
	''' <returns>
	'''     SupplierList datatable
	''' </returns>
	''' <exception cref="System.ApplicationException">Thrown when the database operation fails, the wrapped exception contains the original error</exception>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDtSupplierList

		' Only rows whose [ID] equals intID are returned, sorted by strOrderBy. The result is the
		' typed table itself, not a dataset. If no row matches, the table is empty; no exception
		' is raised.
		Try
			' strOrderBy is inserted into the SQL as text, not as a parameter. It must be a valid
			' column list such as "[Cost] DESC, [ItemID]". An empty string leaves "ORDER BY" with
			' nothing after it, and the statement fails.
			Dim strSql As String = "SELECT " & _
					"[MinimumOrder], " & _
					"[ID], " & _
					"[ItemID], " & _
					"[SupplierID], " & _
					"[Cost], " & _
					"[ReorderNumber], " & _
					"[MasterPackQuantity], " & _
					"[DBTimeStamp], " & _
					"[TaxRate] " & _
					"FROM [SupplierList] WHERE [ID] = @ID ORDER BY " & strOrderBy

			' Get a connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				' The connection is opened before Fill. Fill leaves an already open connection
				' open, so closing it is left to the Using block.
				cn.Open()

				' Get a command
				Using cmd As New SqlCommand(strSql, cn)
					' A query running past 15 seconds raises a SqlException, which the catch below
					' wraps in an ApplicationException.
					cmd.CommandTimeout = 15  ' seconds (default = 30)

					' Add parameters
					cmd.Parameters.AddWithValue("@ID", intID)

					' Get the data adapter
					Using da As New SqlDataAdapter(cmd)
						Dim dt As New clsDtSupplierList()
						' Filling the typed table directly keeps its column types and schema.
						da.Fill(dt)
						GetDataTableSort = dt
					End Using
				End Using

				' This line is reached only on success. If an exception is thrown, the Using block
				' still closes and disposes the connection.
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' ThreadAbortException is rethrown as it is, so callers still see the abort and it is
			' never wrapped by the general handler below.
			Throw

		Catch ex As Exception
			' The original exception is kept as InnerException, so the SQL error number and
			' details are still available to the caller.
			Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

	End Function

#End Region
#Region " GetDataSet "

	''' <summary>
	'''     Retrieves all records from the database table "SupplierList" and fills a dataset.
	''' </summary>
	''' <returns>
	'''     SupplierList dataset
	''' </returns>
	''' <exception cref="System.ApplicationException">Thrown when the database operation fails, the wrapped exception contains the original error</exception>
	Friend Shared Function GetDataSet() As clsDsSupplierList

		' All rows of SupplierList are returned, with no filter and no defined order. An empty
		' table gives an empty dataset.
		Try

			Dim strSql As String = "SELECT " & _
					"[MinimumOrder], " & _
					"[ID], " & _
					"[ItemID], " & _
					"[SupplierID], " & _
					"[Cost], " & _
					"[ReorderNumber], " & _
					"[MasterPackQuantity], " & _
					"[DBTimeStamp], " & _
					"[TaxRate] " & _
					"FROM [SupplierList]"

			' Get a connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Get a command
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15  ' seconds (default = 30)

					' Get the data adapter
					Using da As New SqlDataAdapter(cmd)
						Dim ds As New clsDsSupplierList()
						' The source table name "SupplierList" makes Fill load rows into the typed
						' dataset's table of that name. Any other name would put the rows into a
						' new, untyped table.
						da.Fill(ds, "SupplierList")
						GetDataSet = ds
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

	End Function

#End Region
#Region " GetDataSetSort (No Params) "

	''' <summary>
	'''     Retrieves records from the database table "SupplierList" and fills a dataset.
	''' </summary>
	''' <returns>
	'''     SupplierList dataset
	''' </returns>
	''' <exception cref="System.ApplicationException">Thrown when the database operation fails, the wrapped exception contains the original error</exception>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsSupplierList

		' All rows are returned, sorted by strOrderBy. strOrderBy is taken as SQL text, with the
		' same rules as in GetDataTableSort.
		Try

			Dim strSql As String = "SELECT " & _
					"[MinimumOrder], " & _
					"[ID], " & _
					"[ItemID], " & _
					"[SupplierID], " & _
					"[Cost], " & _
					"[ReorderNumber], " & _
					"[MasterPackQuantity], " & _
					"[DBTimeStamp], " & _
					"[TaxRate] " & _
					"FROM [SupplierList] ORDER BY " & strOrderBy

			' Get a connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Get a command
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15  ' seconds (default = 30)

					' Get the data adapter
					Using da As New SqlDataAdapter(cmd)
						Dim ds As New clsDsSupplierList()
						da.Fill(ds, "SupplierList")
						GetDataSetSort = ds
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

	End Function

#End Region
#Region " GetDataSet (Multiple Params) "

	''' <summary>
	'''     Retrieves records from the database table "SupplierList" and fills a dataset.
	''' </summary>
	''' <param name="aspParams">Array of SQL parameters to add to the WHERE clause.</param>
	''' <returns>
	'''     SupplierList dataset
	''' </returns>
	''' <exception cref="System.ApplicationException">Thrown when the database operation fails, the wrapped exception contains the original error</exception>
	''' <exception cref="System.ApplicationException">Thrown when a parameter name does not begin with @</exception>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplierList

		' Each parameter becomes an equality test on the column of the same name, and the tests
		' are joined with AND. If no parameter is passed, the whole table is returned.
		Try
			Dim colWhere As New List(Of String)

			Dim strSql As String = "SELECT " & _
					"[MinimumOrder], " & _
					"[ID], " & _
					"[ItemID], " & _
					"[SupplierID], " & _
					"[Cost], " & _
					"[ReorderNumber], " & _
					"[MasterPackQuantity], " & _
					"[DBTimeStamp], " & _
					"[TaxRate] " & _
					"FROM [SupplierList]"

			' ADD WHERE CLAUSE
			For Each sp As SqlParameter In aspParams
				' The column name is taken from the parameter name, so the '@' is required. For
				' example, "@SupplierID" with value 12 gives "[SupplierID] = @SupplierID". A name
				' that does not match a column fails when the query runs.
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				colWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			' With an empty array no WHERE is added. Without this check the SQL would end in a
			' bare " WHERE ".
			If colWhere.Count > 0 Then
				strSql &= " WHERE " & Join(colWhere.ToArray, " AND ")
			End If

			' Get a connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Get a command
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15  ' seconds (default = 30)

					' ADD PARAMETERS
					cmd.Parameters.AddRange(aspParams)

					' Get the data adapter
					Using da As New SqlDataAdapter(cmd)
						Dim ds As New clsDsSupplierList()
						da.Fill(ds, "SupplierList")
						GetDataSet = ds
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

	End Function

#End Region
#Region " GetDataSet (Arr Params, Sort) "

	''' <summary>
	'''     Retrieves records from the database table "SupplierList" and fills a dataset.
	''' </summary>
	''' <param name="aspParams">Array of SQL parameters to add to the WHERE clause.</param>
	''' <returns>
	'''     SupplierList dataset
	''' </returns>
	''' <exception cref="System.ApplicationException">Thrown when the database operation fails, the wrapped exception contains the original error</exception>
	''' <exception cref="System.ApplicationException">Thrown when a parameter name does not begin with @</exception>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplierList

		' This works like GetDataSet(ParamArray) and adds a sort. strOrderBy is required even when
		' no filter parameters are given.
		Try
			Dim colWhere As New List(Of String)

			Dim strSql As String = "SELECT " & _
					"[MinimumOrder], " & _
					"[ID], " & _
					"[ItemID], " & _
					"[SupplierID], " & _
					"[Cost], " & _
					"[ReorderNumber], " & _
					"[MasterPackQuantity], " & _
					"[DBTimeStamp], " & _
					"[TaxRate] " & _
					"FROM [SupplierList]"

			' ADD WHERE CLAUSE
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				colWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			If colWhere.Count > 0 Then
				strSql &= " WHERE " & Join(colWhere.ToArray, " AND ")
			End If

			' ORDER BY must come after the WHERE clause, so it is appended only once the filters
			' are in place.
			strSql &= " ORDER BY " & strOrderBy

			' Get a connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Get a command
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15  ' seconds (default = 30)

					' ADD PARAMETERS
					cmd.Parameters.AddRange(aspParams)

					' Get the data adapter
					Using da As New SqlDataAdapter(cmd)
						Dim ds As New clsDsSupplierList()
						da.Fill(ds, "SupplierList")
						GetDataSetSort = ds
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

	End Function

#End Region
#Region " GetDataSet (LIKE) "

	''' <summary>
	'''     Retrieves records from the database table "SupplierList" and fills a dataset.
	'''     String params are matched with LIKE.
	''' </summary>
	''' <param name="aspParams">Array of SQL parameters to add to the WHERE clause.</param>
	''' <returns>
	'''     SupplierList dataset
	''' </returns>
	''' <exception cref="System.ApplicationException">Thrown when the database operation fails, the wrapped exception contains the original error</exception>
	''' <exception cref="System.ApplicationException">Thrown when a parameter name does not begin with @</exception>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplierList

		' String values are matched with LIKE, and all other values with "=". The caller supplies
		' any wildcards. For example, a value of "AB%" for "@ItemID" matches every ItemID starting
		' with "AB". Without a wildcard, LIKE acts as an exact match.
		Try
			Dim colWhere As New List(Of String)

			Dim strSql As String = "SELECT " & _
					"[MinimumOrder], " & _
					"[ID], " & _
					"[ItemID], " & _
					"[SupplierID], " & _
					"[Cost], " & _
					"[ReorderNumber], " & _
					"[MasterPackQuantity], " & _
					"[DBTimeStamp], " & _
					"[TaxRate] " & _
					"FROM [SupplierList]"

			' ADD WHERE CLAUSE
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' Only a value of type String selects LIKE. A Nothing or DBNull value, or a
				' number, falls through to "=".
				If TypeOf sp.Value Is String Then
					colWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					colWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			If colWhere.Count > 0 Then
				strSql &= " WHERE " & Join(colWhere.ToArray, " AND ")
			End If

			' Get a connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Get a command
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15  ' seconds (default = 30)

					' ADD PARAMETERS
					cmd.Parameters.AddRange(aspParams)

					' Get the data adapter
					Using da As New SqlDataAdapter(cmd)
						Dim ds As New clsDsSupplierList()
						da.Fill(ds, "SupplierList")
						GetDataSetLike = ds
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

	End Function

#End Region
#Region " GetDataSet (LIKE) (Sort) "

	''' <summary>
	'''     Retrieves records from the database table "SupplierList" and fills a dataset.
	'''     String params are matched with LIKE.
	''' </summary>
	''' <param name="aspParams">Array of SQL parameters to add to the WHERE clause.</param>
	''' <returns>
	'''     SupplierList dataset
	''' </returns>
	''' <exception cref="System.ApplicationException">Thrown when the database operation fails, the wrapped exception contains the original error</exception>
	''' <exception cref="System.ApplicationException">Thrown when a parameter name does not begin with @</exception>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplierList

		' This is the same as GetDataSetLike, with the rows sorted by strOrderBy after the
		' filters.
		Try
			Dim colWhere As New List(Of String)

			Dim strSql As String = "SELECT " & _
					"[MinimumOrder], " & _
					"[ID], " & _
					"[ItemID], " & _
					"[SupplierID], " & _
					"[Cost], " & _
					"[ReorderNumber], " & _
					"[MasterPackQuantity], " & _
					"[DBTimeStamp], " & _
					"[TaxRate] " & _
					"FROM [SupplierList]"

			' ADD WHERE CLAUSE
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				If TypeOf sp.Value Is String Then
					colWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					colWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			If colWhere.Count > 0 Then
				strSql &= " WHERE " & Join(colWhere.ToArray, " AND ")
			End If

			strSql &= " ORDER BY " & strOrderBy

			' Get a connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Get a command
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15  ' seconds (default = 30)

					' ADD PARAMETERS
					cmd.Parameters.AddRange(aspParams)

					' Get the data adapter
					Using da As New SqlDataAdapter(cmd)
						Dim ds As New clsDsSupplierList()
						da.Fill(ds, "SupplierList")
						GetDataSetLikeSort = ds
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

	End Function

#End Region
#Region " GetDataSet (One PK) "

	''' <summary>
	'''     Retrieves a single record from the database table "SupplierList" and fills a dataset.
	''' </summary>
	''' <param name="intID">[ID]</param>
	''' <returns>
	'''     SupplierList dataset
	''' </returns>
	''' <exception cref="System.ApplicationException">Thrown when the database operation fails, the wrapped exception contains the original error</exception>
	Friend Shared Function GetDataSet(ByVal intID As Int32) As clsDsSupplierList

		' Only the row whose [ID] equals intID is returned. An unknown ID gives a dataset with an
		' empty SupplierList table.
		Try

			Dim strSql As String = "SELECT " & _
					"[MinimumOrder], " & _
					"[ID], " & _
					"[ItemID], " & _
					"[SupplierID], " & _
					"[Cost], " & _
					"[ReorderNumber], " & _
					"[MasterPackQuantity], " & _
					"[DBTimeStamp], " & _
					"[TaxRate] " & _
					"FROM [SupplierList] WHERE [ID] = @ID"

			' Get a connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Get a command
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15  ' seconds (default = 30)

					' Add parameters
					cmd.Parameters.AddWithValue("@ID", intID)

					' Get the data adapter
					Using da As New SqlDataAdapter(cmd)
						Dim ds As New clsDsSupplierList()
						da.Fill(ds, "SupplierList")
						GetDataSet = ds
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

	End Function

#End Region
#Region " GetDataSetSort (One PK) "

	''' <summary>
	'''     Retrieves a single record from the database table "SupplierList" and fills a dataset.
	''' </summary>
	''' <param name="intID">[ID]</param>
	''' <returns>
	'''     SupplierList dataset
	''' </returns>
	''' <exception cref="System.ApplicationException">Thrown when the database operation fails, the wrapped exception contains the original error</exception>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDsSupplierList

		' Only [ID] is filtered, so at most the rows with that ID are sorted. strOrderBy still has
		' to be valid SQL, or the call fails.
		Try

			Dim strSql As String = "SELECT " & _
					"[MinimumOrder], " & _
					"[ID], " & _
					"[ItemID], " & _
					"[SupplierID], " & _
					"[Cost], " & _
					"[ReorderNumber], " & _
					"[MasterPackQuantity], " & _
					"[DBTimeStamp], " & _
					"[TaxRate] " & _
					"FROM [SupplierList] WHERE [ID] = @ID ORDER BY " & strOrderBy

			' Get a connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Get a command
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15  ' seconds (default = 30)

					' Add parameters
					cmd.Parameters.AddWithValue("@ID", intID)

					' Get the data adapter
					Using da As New SqlDataAdapter(cmd)
						Dim ds As New clsDsSupplierList()
						da.Fill(ds, "SupplierList")
						GetDataSetSort = ds
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

	End Function

#End Region
#Region " GetRecord (One PK) "

	''' <summary>
	'''     Retrieves a single record from the database table "SupplierList" and fills a dataset.
	''' </summary>
	''' <returns>
	'''     SupplierList dataset
	''' </returns>
	''' <exception cref="System.ApplicationException">Thrown when the database operation fails, the wrapped exception contains the original error</exception>
	Friend Shared Function GetRecord(ByVal intID As Int32) As clsDsSupplierList

		' The result is a dataset, not a single row object. The caller reads row 0 and must check
		' for an empty table when the ID does not exist.
		Try

			Dim strSql As String = "SELECT " & _
							"[MinimumOrder], " & _
							"[ID], " & _
							"[ItemID], " & _
							"[SupplierID], " & _
							"[Cost], " & _
							"[ReorderNumber], " & _
							"[MasterPackQuantity], " & _
							"[DBTimeStamp], " & _
							"[TaxRate] " & _
							"FROM [SupplierList] WHERE [ID] = @ID"

			' Get a connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Get a command
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15  ' seconds (default = 30)

					' Add parameters
					cmd.Parameters.AddWithValue("@ID", intID)

					' Get the data adapter
					Using da As New SqlDataAdapter(cmd)
						Dim ds As New clsDsSupplierList()
						da.Fill(ds, "SupplierList")
						GetRecord = ds
					End Using
				End Using

				cn.Close()
			End Using


		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

	End Function

#End Region
#Region " GetRecord (Arr Params) "

	''' <summary>
	'''     Retrieves a single record from the database table "SupplierList" and fills a dataset.
	''' </summary>
	''' <param name="aspParams">Array of SQL parameters to add to the WHERE clause.</param>
	''' <returns>
	'''     SupplierList dataset
	''' </returns>
	''' <exception cref="System.ApplicationException">Thrown when the database operation fails, the wrapped exception contains the original error</exception>
	''' <exception cref="System.ApplicationException">Thrown when a parameter name does not begin with @</exception>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplierList

		' Nothing limits the result to one row. Filters that are not unique return every matching
		' row, and no parameters at all return the whole table.
		Try
			Dim colWhere As New List(Of String)

			Dim strSql As String = "SELECT " & _
							"[MinimumOrder], " & _
							"[ID], " & _
							"[ItemID], " & _
							"[SupplierID], " & _
							"[Cost], " & _
							"[ReorderNumber], " & _
							"[MasterPackQuantity], " & _
							"[DBTimeStamp], " & _
							"[TaxRate] " & _
							"FROM [SupplierList]"

			' ADD WHERE CLAUSE
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				colWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			If colWhere.Count > 0 Then
				strSql &= " WHERE " & Join(colWhere.ToArray, " AND ")
			End If

			' Get a connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Get a command
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15  ' seconds (default = 30)

					' ADD PARAMETERS
					cmd.Parameters.AddRange(aspParams)

					' Get the data adapter
					Using da As New SqlDataAdapter(cmd)
						Dim ds As New clsDsSupplierList()
						da.Fill(ds, "SupplierList")
						GetRecord = ds
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

	End Function

#End Region
#Region " GetRecordLike "

	''' <summary>
	'''     Retrieves a single record from the database table "SupplierList" and fills a dataset.
	'''     String params are matched with LIKE.
	''' </summary>
	''' <param name="aspParams">Array of SQL parameters to add to the WHERE clause.</param>
	''' <returns>
	'''     SupplierList dataset
	''' </returns>
	''' <exception cref="System.ApplicationException">Thrown when the database operation fails, the wrapped exception contains the original error</exception>
	''' <exception cref="System.ApplicationException">Thrown when a parameter name does not begin with @</exception>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplierList

		' As in GetRecord(ParamArray), any number of rows may come back. String values are matched
		' with LIKE, so a wildcard value can match many rows.
		Try
			Dim colWhere As New List(Of String)

			Dim strSql As String = "SELECT " & _
							"[MinimumOrder], " & _
							"[ID], " & _
							"[ItemID], " & _
							"[SupplierID], " & _
							"[Cost], " & _
							"[ReorderNumber], " & _
							"[MasterPackQuantity], " & _
							"[DBTimeStamp], " & _
							"[TaxRate] " & _
							"FROM [SupplierList]"

			' ADD WHERE CLAUSE
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				If TypeOf sp.Value Is String Then
					colWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					colWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			If colWhere.Count > 0 Then
				strSql &= " WHERE " & Join(colWhere.ToArray, " AND ")
			End If

			' Get a connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Get a command
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15  ' seconds (default = 30)

					' ADD PARAMETERS
					cmd.Parameters.AddRange(aspParams)

					' Get the data adapter
					Using da As New SqlDataAdapter(cmd)
						Dim ds As New clsDsSupplierList()
						da.Fill(ds, "SupplierList")
						GetRecordLike = ds
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

		End Try

	End Function

#End Region

End Class
