Option Strict On
Option Explicit On

Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbRR_AppKey

	'' <summary>
	'' Populate a DataRow object from a database table "RR_AppKey".
	'' </summary>
	'' <param name="scConnection">The SqlConnection used to connect to the database.</param>
	'' <param name="stTransaction">The SqlTransaction used to enlist the command in. Can be null.</param>
	'' <param name="intID">Value to match by field [ID].</param>
	'' <returns>A clsDrRR_AppKey object, or null if no record found.</returns>
	Friend Shared Function GetDataRow( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal intID As Integer _
			) As clsDrRR_AppKey

		' Starts as Nothing so a lookup that finds nothing returns Nothing rather than an empty
		' row.
		Dim drTableRow As clsDrRR_AppKey = Nothing
		Try

			'' Setup the command string
			Const _STR_CMD As String = _
				"SELECT" + _
					" [ID]," + _
					" [Code]," + _
					" [Name]," + _
					" [Version]," + _
					" [Data1]," + _
					" [Data2]," + _
					" [Data3]," + _
					" [KeyDate]," + _
					" [ExpDate]," + _
					" [ExtData]" + _
				" FROM [RR_AppKey]" + _
				" WHERE [ID] = @ID"
			' When scConnection has a pending local transaction, stTransaction must be that
			' transaction or the command refuses to run. Pass Nothing only when there is none.
			Using cmd As SqlCommand = New SqlCommand(_STR_CMD, scConnection, stTransaction)
				'' Setup the parameters
				cmd.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int.
				cmd.Parameters.AddWithValue("@ID", intID)

				'' Load the table
				Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
					Using dt As clsDtRR_AppKey = New clsDtRR_AppKey
						' Fill opens a closed connection and closes it again afterwards, while an
						' already open connection is left open.
						da.Fill(dt)

						'' Get the first row from the table
						If (dt.Rows.Count > 0) Then drTableRow = CType(dt.Rows(0), clsDrRR_AppKey)
					End Using
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Rethrown unchanged so the abort keeps its own type instead of being wrapped like the
			' other failures below.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException, so callers see only
			' ApplicationException from this method but can still reach the underlying
			' SqlException.
			Throw New ApplicationException("clsDbRR_AppKey.GetDataRow: Error retrieving data from table ""RR_AppKey"": " + ex.Message, ex)
		End Try

		Return drTableRow
	End Function

	'' <summary>
	'' Retrieve data from database into a DataTable object
	'' </summary>
	'' <param name="scConnection">The SqlConnection used to connect to the database.</param>
	'' <param name="stTransaction">The SqlTransaction used to enlist the command in. Can be null.</param>
	'' <returns>A clsDtRR_AppKey object.</returns>
	Friend Shared Function GetDataTable( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction _
			) As clsDtRR_AppKey

		Dim dt As clsDtRR_AppKey
		Try

			'' Setup the command string
			Const _STR_CMD As String = _
				"SELECT" + _
					" [ID]," + _
					" [Code]," + _
					" [Name]," + _
					" [Version]," + _
					" [Data1]," + _
					" [Data2]," + _
					" [Data3]," + _
					" [KeyDate]," + _
					" [ExpDate]," + _
					" [ExtData]" + _
				" FROM [RR_AppKey]"
			Using cmd As SqlCommand = New SqlCommand(_STR_CMD, scConnection, stTransaction)
				'' Setup the parameters
				cmd.CommandTimeout = 15

				'' Load the table
				Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
					dt = New clsDtRR_AppKey
					da.Fill(dt)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " + ex.Message, ex)
		End Try

		' Every path either assigns dt or throws, so the result is never Nothing. When no rows
		' match, it is an empty table.
		Return dt
	End Function

	'' <summary>
	'' Retrieve data from database into a DataTable object
	'' </summary>
	'' <param name="strOrderBy">Columns to sort by - e.g.: "Column1, Column2 DESC</param>
	'' <param name="scConnection">The SqlConnection used to connect to the database.</param>
	'' <param name="stTransaction">The SqlTransaction used to enlist the command in. Can be null.</param>
	'' <returns>A clsDtRR_AppKey object.</returns>
	Friend Shared Function GetDataTableSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction _
			) As clsDtRR_AppKey

		Dim dt As clsDtRR_AppKey
		Try

			'' Setup the command string
			Dim _STR_CMD As String = _
				"SELECT" + _
					" [ID]," + _
					" [Code]," + _
					" [Name]," + _
					" [Version]," + _
					" [Data1]," + _
					" [Data2]," + _
					" [Data3]," + _
					" [KeyDate]," + _
					" [ExpDate]," + _
					" [ExtData]" + _
				" FROM [RR_AppKey] ORDER BY " + CheckOrderByClause(strOrderBy)
			Using cmd As SqlCommand = New SqlCommand(_STR_CMD, scConnection, stTransaction)
				'' Setup the parameters
				cmd.CommandTimeout = 15

				'' Load the table
				Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
					dt = New clsDtRR_AppKey
					da.Fill(dt)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " + ex.Message, ex)
		End Try

		Return dt
	End Function

	'' <summary>
	'' Retrieve data from database into a DataTable object
	'' </summary>
	'' <param name="scConnection">The SqlConnection used to connect to the database.</param>
	'' <param name="stTransaction">The SqlTransaction used to enlist the command in. Can be null.</param>
	'' <returns>A clsDtRR_AppKey object.</returns>
	Friend Shared Function GetDataTable( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams As SqlParameter()) As clsDtRR_AppKey

		Dim dt As clsDtRR_AppKey
		Try
			Dim lstWhere As New System.Collections.Generic.List(Of String)

			'' Setup the parameters
			For Each scpParam As System.Data.SqlClient.SqlParameter In aspParams
				' This check runs before any SQL is built, so one badly named parameter aborts the
				' whole call. The resulting ApplicationException is itself caught and wrapped by
				' the handler below.
				If Not scpParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + scpParam.ParameterName)

				' The parameter name doubles as the column name, so "@Code" yields "[Code] =
				' @Code". Trim removes every leading and trailing '@'. A parameter must therefore
				' be named exactly after a column of RR_AppKey, or the query fails when it runs.
				lstWhere.Add("[" + scpParam.ParameterName.Trim("@"c) + "] = " + scpParam.ParameterName)
			Next scpParam

			'' Setup the command string
			Dim _STR_CMD As String = _
				"SELECT" + _
					" [ID]," + _
					" [Code]," + _
					" [Name]," + _
					" [Version]," + _
					" [Data1]," + _
					" [Data2]," + _
					" [Data3]," + _
					" [KeyDate]," + _
					" [ExpDate]," + _
					" [ExtData]" + _
				" FROM [RR_AppKey]"
			' Conditions are ANDed in the order given, so "@Code" and "@Version" give " WHERE
			' [Code] = @Code AND [Version] = @Version". With no parameters no WHERE is added and
			' every row is returned.
			If (lstWhere.Count > 0) Then _STR_CMD &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			Using cmd As SqlCommand = New SqlCommand(_STR_CMD, scConnection, stTransaction)
				'' Setup the parameters
				cmd.CommandTimeout = 15
				' A SqlParameter can belong to only one command's collection at a time. Pass fresh
				' instances rather than ones already given to another command.
				cmd.Parameters.AddRange(aspParams)

				'' Load the table
				Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
					dt = New clsDtRR_AppKey
					da.Fill(dt)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " + ex.Message, ex)
		End Try

		Return dt
	End Function

	'' <summary>
	'' Retrieve data from database into a DataTable object
	'' </summary>
	'' <param name="strOrderBy">Columns to sort by - e.g.: "Column1, Column2 DESC</param>
	'' <param name="scConnection">The SqlConnection used to connect to the database.</param>
	'' <param name="stTransaction">The SqlTransaction used to enlist the command in. Can be null.</param>
	'' <returns>A clsDtRR_AppKey object.</returns>
	Friend Shared Function GetDataTableSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams As SqlParameter()) As clsDtRR_AppKey

		Dim dt As clsDtRR_AppKey
		Try
			Dim lstWhere As New System.Collections.Generic.List(Of String)

			'' Setup the parameters
			For Each scpParam As System.Data.SqlClient.SqlParameter In aspParams
				If Not scpParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + scpParam.ParameterName)

				lstWhere.Add("[" + scpParam.ParameterName.Trim("@"c) + "] = " + scpParam.ParameterName)
			Next scpParam

			'' Setup the command string
			Dim _STR_CMD As String = _
				"SELECT" + _
					" [ID]," + _
					" [Code]," + _
					" [Name]," + _
					" [Version]," + _
					" [Data1]," + _
					" [Data2]," + _
					" [Data3]," + _
					" [KeyDate]," + _
					" [ExpDate]," + _
					" [ExtData]" + _
				" FROM [RR_AppKey]"
			If (lstWhere.Count > 0) Then _STR_CMD &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			' ORDER BY must follow WHERE in SQL, so it is appended only after the optional filter.
			_STR_CMD &= " ORDER BY " & CheckOrderByClause(strOrderBy)
			Using cmd As SqlCommand = New SqlCommand(_STR_CMD, scConnection, stTransaction)
				'' Setup the parameters
				cmd.CommandTimeout = 15
				cmd.Parameters.AddRange(aspParams)

				'' Load the table
				Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
					dt = New clsDtRR_AppKey
					da.Fill(dt)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " + ex.Message, ex)
		End Try

		Return dt
	End Function

	'' <summary>
	'' Retrieve data from database into a DataTable object
	'' </summary>
	'' <param name="scConnection">The SqlConnection used to connect to the database.</param>
	'' <param name="stTransaction">The SqlTransaction used to enlist the command in. Can be null.</param>
	'' <returns>A clsDtRR_AppKey object.</returns>
	Friend Shared Function GetDataTableLike( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams As SqlParameter()) As clsDtRR_AppKey

		Dim dt As clsDtRR_AppKey
		Try
			Dim lstWhere As New System.Collections.Generic.List(Of String)

			'' Setup the parameters
			For Each scpParam As System.Data.SqlClient.SqlParameter In aspParams
				If Not scpParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + scpParam.ParameterName)

				' String values are compared with LIKE, so the caller supplies any wildcards:
				' "AB%" matches every value starting with AB, and a string without wildcards acts
				' as an exact match. All other values, including numbers and dates, use equality.
				If TypeOf (scpParam.Value) Is String Then
					lstWhere.Add("[" + scpParam.ParameterName.Trim("@"c) + "] LIKE " + scpParam.ParameterName)
				Else
					lstWhere.Add("[" + scpParam.ParameterName.Trim("@"c) + "] = " + scpParam.ParameterName)
				End If
			Next scpParam

			'' Setup the command string
			Dim _STR_CMD As String = _
				"SELECT" + _
					" [ID]," + _
					" [Code]," + _
					" [Name]," + _
					" [Version]," + _
					" [Data1]," + _
					" [Data2]," + _
					" [Data3]," + _
					" [KeyDate]," + _
					" [ExpDate]," + _
					" [ExtData]" + _
				" FROM [RR_AppKey]"
			' LIKE and equality conditions can be mixed in one filter, e.g. " WHERE [Code] LIKE
			' @Code AND [ID] = @ID".
			If (lstWhere.Count > 0) Then _STR_CMD &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			Using cmd As SqlCommand = New SqlCommand(_STR_CMD, scConnection, stTransaction)
				'' Setup the parameters
				cmd.CommandTimeout = 15
				cmd.Parameters.AddRange(aspParams)

				'' Load the table
				Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
					dt = New clsDtRR_AppKey
					da.Fill(dt)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " + ex.Message, ex)
		End Try

		Return dt
	End Function

	'' <summary>
	'' Retrieve data from database into a DataTable object
	'' </summary>
	'' <param name="strOrderBy">Columns to sort by - e.g.: "Column1, Column2 DESC</param>
	'' <param name="scConnection">The SqlConnection used to connect to the database.</param>
	'' <param name="stTransaction">The SqlTransaction used to enlist the command in. Can be null.</param>
	'' <returns>A clsDtRR_AppKey object.</returns>
	Friend Shared Function GetDataTableLikeSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams As SqlParameter()) As clsDtRR_AppKey

		Dim dt As clsDtRR_AppKey
		Try
			Dim lstWhere As New System.Collections.Generic.List(Of String)

			'' Setup the parameters
			For Each scpParam As System.Data.SqlClient.SqlParameter In aspParams
				' String values become LIKE conditions with caller-supplied wildcards, and all
				' other values become equality conditions.
				If Not scpParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + scpParam.ParameterName)

				If TypeOf (scpParam.Value) Is String Then
					lstWhere.Add("[" + scpParam.ParameterName.Trim("@"c) + "] LIKE " + scpParam.ParameterName)
				Else
					lstWhere.Add("[" + scpParam.ParameterName.Trim("@"c) + "] = " + scpParam.ParameterName)
				End If
			Next scpParam

			'' Setup the command string
			Dim _STR_CMD As String = _
				"SELECT" + _
					" [ID]," + _
					" [Code]," + _
					" [Name]," + _
					" [Version]," + _
					" [Data1]," + _
					" [Data2]," + _
					" [Data3]," + _
					" [KeyDate]," + _
					" [ExpDate]," + _
					" [ExtData]" + _
				" FROM [RR_AppKey]"
			If (lstWhere.Count > 0) Then _STR_CMD &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			' ORDER BY must follow WHERE in SQL, so it is appended only after the optional filter.
			_STR_CMD &= " ORDER BY " & CheckOrderByClause(strOrderBy)
			Using cmd As SqlCommand = New SqlCommand(_STR_CMD, scConnection, stTransaction)
				'' Setup the parameters
				cmd.CommandTimeout = 15
				cmd.Parameters.AddRange(aspParams)

				'' Load the table
				Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
					dt = New clsDtRR_AppKey
					da.Fill(dt)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " + ex.Message, ex)
		End Try

		Return dt
	End Function

	'' <summary>
	'' Retrieve data from database into a DataTable object
	'' </summary>
	'' <param name="scConnection">The SqlConnection used to connect to the database.</param>
	'' <param name="stTransaction">The SqlTransaction used to enlist the command in. Can be null.</param>
	'' <param name="intID">Match by field [ID].</param>
	'' <returns>A clsDtRR_AppKey object.</returns>
	Friend Shared Function GetDataTable( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal intID As Integer _
			) As clsDtRR_AppKey

		Dim dt As clsDtRR_AppKey
		Try

			'' Setup the command string
			Const _STR_CMD As String = _
				"SELECT" + _
					" [ID]," + _
					" [Code]," + _
					" [Name]," + _
					" [Version]," + _
					" [Data1]," + _
					" [Data2]," + _
					" [Data3]," + _
					" [KeyDate]," + _
					" [ExpDate]," + _
					" [ExtData]" + _
				" FROM [RR_AppKey]" + _
				" WHERE [ID] = @ID"
			Using cmd As SqlCommand = New SqlCommand(_STR_CMD, scConnection, stTransaction)
				'' Setup the parameters
				cmd.CommandTimeout = 15
				cmd.Parameters.AddWithValue("@ID", intID)

				'' Load the table
				Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
					dt = New clsDtRR_AppKey
					da.Fill(dt)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " + ex.Message, ex)
		End Try

		Return dt
	End Function

	'' <summary>
	'' Retrieve data from database into a DataTable object
	'' </summary>
	'' <param name="strOrderBy">Columns to sort by - e.g.: "Column1, Column2 DESC</param>
	'' <param name="scConnection">The SqlConnection used to connect to the database.</param>
	'' <param name="stTransaction">The SqlTransaction used to enlist the command in. Can be null.</param>
	'' <param name="intID">Match by field [ID].</param>
	'' <returns>A clsDtRR_AppKey object.</returns>
	Friend Shared Function GetDataTableSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal intID As Integer _
			) As clsDtRR_AppKey

		Dim dt As clsDtRR_AppKey
		Try

			'' Setup the command string
			Dim _STR_CMD As String = _
				"SELECT" + _
					" [ID]," + _
					" [Code]," + _
					" [Name]," + _
					" [Version]," + _
					" [Data1]," + _
					" [Data2]," + _
					" [Data3]," + _
					" [KeyDate]," + _
					" [ExpDate]," + _
					" [ExtData]" + _
				" FROM [RR_AppKey]" + _
				" WHERE [ID] = @ID" + _
				" ORDER BY " + CheckOrderByClause(strOrderBy)
			Using cmd As SqlCommand = New SqlCommand(_STR_CMD, scConnection, stTransaction)
				'' Setup the parameters
				cmd.CommandTimeout = 15
				' Only rows with this ID are sorted, so the order matters only when the ID is not
				' unique.
				cmd.Parameters.AddWithValue("@ID", intID)

				'' Load the table
				Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
					dt = New clsDtRR_AppKey
					da.Fill(dt)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " + ex.Message, ex)
		End Try

		Return dt
	End Function

	'' <summary>
	'' Retrieve data from database into a clsDsRR_AppKey object
	'' </summary>
	'' <param name="scConnection">The SqlConnection used to connect to the database.</param>
	'' <param name="stTransaction">The SqlTransaction used to enlist the command in. Can be null.</param>
	'' <returns>A clsDsRR_AppKey object.</returns>
	Friend Shared Function GetDataSet( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction _
			) As clsDsRR_AppKey

		Dim ds As clsDsRR_AppKey
		Try

			'' Setup the command string
			Const _STR_CMD As String = _
				"SELECT" + _
					" [ID]," + _
					" [Code]," + _
					" [Name]," + _
					" [Version]," + _
					" [Data1]," + _
					" [Data2]," + _
					" [Data3]," + _
					" [KeyDate]," + _
					" [ExpDate]," + _
					" [ExtData]" + _
				" FROM [RR_AppKey]"
			Using cmd As SqlCommand = New SqlCommand(_STR_CMD, scConnection, stTransaction)
				'' Setup the parameters
				cmd.CommandTimeout = 15

				'' Load the table
				Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
					ds = New clsDsRR_AppKey
					' Rows go into the dataset table named "RR_AppKey", and Fill adds a table of
					' that name if the dataset has none.
					da.Fill(ds, "RR_AppKey")
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " + ex.Message, ex)
		End Try

		Return ds
	End Function

	'' <summary>
	'' Retrieve data from database into a clsDsRR_AppKey object
	'' </summary>
	'' <param name="strOrderBy">Columns to sort by - e.g.: "Column1, Column2 DESC</param>
	'' <param name="scConnection">The SqlConnection used to connect to the database.</param>
	'' <param name="stTransaction">The SqlTransaction used to enlist the command in. Can be null.</param>
	'' <returns>A clsDsRR_AppKey object.</returns>
	Friend Shared Function GetDataSetSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction _
			) As clsDsRR_AppKey

		Dim ds As clsDsRR_AppKey
		Try

			'' Setup the command string
			Dim _STR_CMD As String = _
				"SELECT" + _
					" [ID]," + _
					" [Code]," + _
					" [Name]," + _
					" [Version]," + _
					" [Data1]," + _
					" [Data2]," + _
					" [Data3]," + _
					" [KeyDate]," + _
					" [ExpDate]," + _
					" [ExtData]" + _
				" FROM [RR_AppKey] ORDER BY " + CheckOrderByClause(strOrderBy)
			Using cmd As SqlCommand = New SqlCommand(_STR_CMD, scConnection, stTransaction)
				'' Setup the parameters
				cmd.CommandTimeout = 15

				'' Load the table
				Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
					ds = New clsDsRR_AppKey
					da.Fill(ds, "RR_AppKey")
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " + ex.Message, ex)
		End Try

		Return ds
	End Function

	'' <summary>
	'' Retrieve data from database into a clsDsRR_AppKey object
	'' </summary>
	'' <param name="scConnection">The SqlConnection used to connect to the database.</param>
	'' <param name="stTransaction">The SqlTransaction used to enlist the command in. Can be null.</param>
	'' <returns>A clsDsRR_AppKey object.</returns>
	Friend Shared Function GetDataSet( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams As SqlParameter()) As clsDsRR_AppKey

		Dim ds As clsDsRR_AppKey
		Try
			Dim lstWhere As New System.Collections.Generic.List(Of String)

			'' Setup the parameters
			For Each scpParam As System.Data.SqlClient.SqlParameter In aspParams
				' Parameter names must carry the leading '@'; it is stripped to form the column
				' name in the WHERE clause.
				If Not scpParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + scpParam.ParameterName)

				lstWhere.Add("[" + scpParam.ParameterName.Trim("@"c) + "] = " + scpParam.ParameterName)
			Next scpParam

			'' Setup the command string
			Dim _STR_CMD As String = _
				"SELECT" + _
					" [ID]," + _
					" [Code]," + _
					" [Name]," + _
					" [Version]," + _
					" [Data1]," + _
					" [Data2]," + _
					" [Data3]," + _
					" [KeyDate]," + _
					" [ExpDate]," + _
					" [ExtData]" + _
				" FROM [RR_AppKey]"
			' With no parameters no filter is added, and the dataset receives every row of the
			' table.
			If (lstWhere.Count > 0) Then _STR_CMD &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			Using cmd As SqlCommand = New SqlCommand(_STR_CMD, scConnection, stTransaction)
				'' Setup the parameters
				cmd.CommandTimeout = 15
				cmd.Parameters.AddRange(aspParams)

				'' Load the table
				Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
					ds = New clsDsRR_AppKey
					da.Fill(ds, "RR_AppKey")
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " + ex.Message, ex)
		End Try

		Return ds
	End Function

	'' <summary>
	'' Retrieve data from database into a clsDsRR_AppKey object
	'' </summary>
	'' <param name="strOrderBy">Columns to sort by - e.g.: "Column1, Column2 DESC</param>
	'' <param name="scConnection">The SqlConnection used to connect to the database.</param>
	'' <param name="stTransaction">The SqlTransaction used to enlist the command in. Can be null.</param>
	'' <returns>A clsDsRR_AppKey object.</returns>
	Friend Shared Function GetDataSetSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams As SqlParameter()) As clsDsRR_AppKey

		Dim ds As clsDsRR_AppKey
		Try
			Dim lstWhere As New System.Collections.Generic.List(Of String)

			'' Setup the parameters
			For Each scpParam As System.Data.SqlClient.SqlParameter In aspParams
				If Not scpParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + scpParam.ParameterName)

				lstWhere.Add("[" + scpParam.ParameterName.Trim("@"c) + "] = " + scpParam.ParameterName)
			Next scpParam

			'' Setup the command string
			Dim _STR_CMD As String = _
				"SELECT" + _
					" [ID]," + _
					" [Code]," + _
					" [Name]," + _
					" [Version]," + _
					" [Data1]," + _
					" [Data2]," + _
					" [Data3]," + _
					" [KeyDate]," + _
					" [ExpDate]," + _
					" [ExtData]" + _
				" FROM [RR_AppKey]"
			' The filter is built before ORDER BY is appended, which keeps the clause order SQL
			' requires.
			If (lstWhere.Count > 0) Then _STR_CMD &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			_STR_CMD &= " ORDER BY " & CheckOrderByClause(strOrderBy)
			Using cmd As SqlCommand = New SqlCommand(_STR_CMD, scConnection, stTransaction)
				'' Setup the parameters
				cmd.CommandTimeout = 15
				cmd.Parameters.AddRange(aspParams)

				'' Load the table
				Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
					ds = New clsDsRR_AppKey
					da.Fill(ds, "RR_AppKey")
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " + ex.Message, ex)
		End Try

		Return ds
	End Function

	'' <summary>
	'' Accept only a list of column names, each optionally followed by ASC or DESC.
	'' </summary>
	Private Shared Function CheckOrderByClause(ByVal strOrderBy As String) As String
		' The pattern accepts one or more comma-separated column names, case-insensitively. Each
		' name is either bare word characters or wrapped in square brackets, and may be followed
		' by ASC or DESC. For example "[Name], KeyDate desc" passes, while "Name;" or an empty
		' string fails because at least one name is required.
		Const _STR_PATTERN As String = _
			"^\s*(\[[^\]]+\]|\w+)(\s+(ASC|DESC))?(\s*,\s*(\[[^\]]+\]|\w+)(\s+(ASC|DESC))?)*\s*$"
		' The sort text is concatenated straight into the SQL, so anything beyond column names and
		' directions must be rejected here. A Nothing argument is rejected before the regex runs,
		' because the regex would otherwise throw on it.
		If strOrderBy Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, _STR_PATTERN, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
			' Callers invoke this inside their Try block, so this ArgumentException reaches their
			' own callers wrapped in an ApplicationException.
			Throw New ArgumentException("Invalid sort expression: " + strOrderBy)
		End If
		' The input is returned unchanged, not normalised, and the database decides whether the
		' named columns exist.
		Return strOrderBy
	End Function

End Class
