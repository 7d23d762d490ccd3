Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDimensionAttribute

#Region "Selects"

#Region "clsDrDimensionAttribute GetDataRow(...)"

	''' <summary>
	''' Gets a clsDrDimensionAttribute data row.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use.</param>
	''' <param name="stTransaction">SqlTransaction to use or Nothing.</param>
	''' <param name="intId">clsDbDimensionAttribute.Id value.</param>
	''' <remarks>
	''' <para>Throws exception on error.</para>
	''' <para>Returns Nothing if row not found.</para>
	''' </remarks>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intId As Integer) As clsDrDimensionAttribute

		' Stays Nothing when no row has this Id. Callers test for Nothing; a missing row raises no
		' exception.
		Dim drClsDrDimensionAttribute As clsDrDimensionAttribute = Nothing

		Try
			Const strSql As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
			 "FROM [DimensionAttribute] " & _
			 "WHERE [Id] = @Id"

			' When the connection has a pending local transaction, stTransaction must be that
			' transaction. SqlClient refuses to run the command with Nothing or with a different
			' transaction.
			Using cmSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' Fifteen seconds, half the SqlCommand default of 30. A slower query fails with a
				' timeout, which is then wrapped below.
				cmSqlCommand.CommandTimeout = 15
				cmSqlCommand.Parameters.AddWithValue("@Id", intId)

				Using daSqlDataAdapter As SqlDataAdapter = New SqlDataAdapter(cmSqlCommand)
					Dim dtClsDtDimensionAttribute As New clsDtDimensionAttribute

					Try
						' Fill opens a closed connection and closes it again afterwards. An
						' already open connection is left open, so the caller's connection state
						' is kept.
						daSqlDataAdapter.Fill(dtClsDtDimensionAttribute)

						' Only the first row is returned; any further rows with the same Id are
						' ignored.
						If dtClsDtDimensionAttribute.Rows.Count > 0 Then
							' The cast relies on the typed table creating its rows as
							' clsDrDimensionAttribute.
							drClsDrDimensionAttribute = CType(dtClsDtDimensionAttribute.Rows(0), clsDrDimensionAttribute)
						End If

					Finally
						' Release resources.
						If Not dtClsDtDimensionAttribute Is Nothing Then dtClsDtDimensionAttribute.Dispose()
					End Try
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' ThreadAbortException is rethrown unchanged so it is not wrapped in
			' ApplicationException. The runtime raises it again at the end of the catch in any
			' case.
			Throw
		Catch ex As Exception
			' Every other failure reaches the caller as ApplicationException, with the original
			' kept as InnerException. This covers a broken connection, a timeout, a bad parameter
			' name or a rejected sort expression.
			Throw New ApplicationException( _
			 "clsDbDimensionAttribute.GetDataRow: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try

		Return drClsDrDimensionAttribute

	End Function

#End Region

#Region "clsDtDimensionAttribute GetDataTable(...)"

	''' <summary>
	''' Gets all clsDrDimensionAttribute data rows.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use.</param>
	''' <param name="stTransaction">SqlTransaction to use or Nothing.</param>
	''' <remarks>
	''' <para>Throws exception on error.</para>
	''' </remarks>
	Friend Overloads Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDtDimensionAttribute

		Try
			Const strSql As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
			 "FROM [DimensionAttribute]"

			Using cmSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmSqlCommand.CommandTimeout = 15

				Using daSqlDataAdapter As New SqlDataAdapter(cmSqlCommand)
					Dim dtClsDtDimensionAttribute As New clsDtDimensionAttribute
					daSqlDataAdapter.Fill(dtClsDtDimensionAttribute)
					' Returning inside Using still disposes the command and adapter. The filled
					' table is handed to the caller undisposed.
					Return dtClsDtDimensionAttribute
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "clsDtDimensionAttribute GetDataTableSort(...)"

	''' <summary>
	''' Gets all clsDrDimensionAttribute data rows.
	''' </summary>
	''' <param name="strOrderBy">Sort column(s) and order (required) e.g. ("Id DESC").</param>
	''' <param name="scConnection">SqlConnection to use.</param>
	''' <param name="stTransaction">SqlTransaction to use or Nothing.</param>
	''' <remarks>
	''' <para>Throws exception on error.</para>
	''' </remarks>
	Friend Overloads Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDtDimensionAttribute

		Try
			Const strSql As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
			 "FROM [DimensionAttribute] " & _
			 "ORDER BY "

			' The sort expression is checked before the command is built, so a rejected expression
			' never reaches the server.
			Using cmSqlCommand As New SqlCommand(strSql & ValidatedOrderBy(strOrderBy), scConnection, stTransaction)
				cmSqlCommand.CommandTimeout = 15

				Using daSqlDataAdapter As New SqlDataAdapter(cmSqlCommand)
					Dim dtClsDtDimensionAttribute As New clsDtDimensionAttribute
					daSqlDataAdapter.Fill(dtClsDtDimensionAttribute)
					Return dtClsDtDimensionAttribute
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "clsDtDimensionAttribute GetDataTable(...don't need this to set a filter...)"

	''' <summary>
	''' Gets clsDrDimensionAttribute data row(s) using the given where filters.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use.</param>
	''' <param name="stTransaction">SqlTransaction to use or Nothing.</param>
	''' <remarks>
	''' <para>Throws exception on error.</para>
	''' </remarks>
	Friend Overloads Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtDimensionAttribute

		Try
			Dim lstWhereClauses As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
			 "FROM [DimensionAttribute]"

			' Build the where clause.
			For Each spParam In aspParams
				' The name without its '@' becomes the column name, so each parameter must be
				' named after a column of DimensionAttribute, e.g. "@Code" for [Code]. This check
				' runs inside Try, so its exception reaches the caller wrapped in the
				' ApplicationException below.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Example: "@DimensionId" produces "[DimensionId] = @DimensionId". A DBNull value
				' gives "= NULL", which matches no row under SQL Server's default ANSI_NULLS
				' setting.
				lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters no WHERE is added and every row is returned. Several parameters
			' are joined with AND, so a row must match all of them.
			If lstWhereClauses.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

			Using cmSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmSqlCommand.CommandTimeout = 15
				' The caller's SqlParameter objects are attached to this command's collection.
				' ADO.NET refuses to add a parameter that another collection still holds, so pass
				' fresh instances for each call.
				cmSqlCommand.Parameters.AddRange(aspParams)

				Using daSqlDataAdapter As New SqlDataAdapter(cmSqlCommand)
					Dim dtClsDtDimensionAttribute As New clsDtDimensionAttribute
					daSqlDataAdapter.Fill(dtClsDtDimensionAttribute)
					Return dtClsDtDimensionAttribute
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "clsDtDimensionAttribute GetDataTableSort(...don't need this to set a filter...)"

	''' <summary>
	''' Gets clsDrDimensionAttribute data row(s) using the given where filters.
	''' </summary>
	''' <param name="strOrderBy">Sort column(s) and order (required) e.g. ("Id DESC").</param>
	''' <param name="scConnection">SqlConnection to use.</param>
	''' <param name="stTransaction">SqlTransaction to use or Nothing.</param>
	''' <remarks>
	''' <para>Throws exception on error.</para>
	''' </remarks>
	Friend Overloads Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtDimensionAttribute

		Try
			Dim lstWhereClauses As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
			 "FROM [DimensionAttribute]"

			' Build the where clause.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhereClauses.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")
			' ORDER BY must follow WHERE in SQL, so it is appended only after the filters have
			' been joined.
			strSql &= " ORDER BY " & ValidatedOrderBy(strOrderBy)

			Using cmSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmSqlCommand.CommandTimeout = 15
				cmSqlCommand.Parameters.AddRange(aspParams)

				Using daSqlDataAdapter As New SqlDataAdapter(cmSqlCommand)
					Dim dtClsDtDimensionAttribute As New clsDtDimensionAttribute
					daSqlDataAdapter.Fill(dtClsDtDimensionAttribute)
					Return dtClsDtDimensionAttribute
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "clsDtDimensionAttribute GetDataTableLike(...)"

	''' <summary>
	''' Gets clsDrDimensionAttribute data row(s) using the given where filters.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use.</param>
	''' <param name="stTransaction">SqlTransaction to use or Nothing.</param>
	''' <remarks>
	''' <para>Throws exception on error.</para>
	''' <para>Uses SQL LIKE operator for string parameters' filters to filter e.g. Name LIKE @Name</para>
	''' </remarks>
	Friend Overloads Shared Function GetDataTableLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtDimensionAttribute

		Try
			Dim lstWhereClauses As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
			 "FROM [DimensionAttribute]"

			' Build the where clause.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only a String value gets LIKE. Nothing, DBNull and non-string values fall
				' through to the equality test below.
				If TypeOf spParam.Value Is String Then
					' No wildcards are added, so the caller puts them in the value: "AB%" matches
					' values starting with AB. A value with no '%', '_' or '[' behaves like an
					' exact match.
					lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhereClauses.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

			Using cmSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmSqlCommand.CommandTimeout = 15
				cmSqlCommand.Parameters.AddRange(aspParams)

				Using daSqlDataAdapter As New SqlDataAdapter(cmSqlCommand)
					Dim dtClsDtDimensionAttribute As New clsDtDimensionAttribute
					daSqlDataAdapter.Fill(dtClsDtDimensionAttribute)
					Return dtClsDtDimensionAttribute
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "clsDtDimensionAttribute GetDataTableLikeSort(...)"

	''' <summary>
	''' Gets clsDrDimensionAttribute data row(s) using the given where filters.
	''' </summary>
	''' <param name="strOrderBy">Sort column(s) and order (required) e.g. ("Id DESC").</param>
	''' <param name="scConnection">SqlConnection to use.</param>
	''' <param name="stTransaction">SqlTransaction to use or Nothing.</param>
	''' <remarks>
	''' <para>Throws exception on error.</para>
	''' <para>Uses SQL LIKE operator for string parameters' filters to filter e.g. Name LIKE @Name</para>
	''' </remarks>
	Friend Overloads Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtDimensionAttribute

		Try
			Dim lstWhereClauses As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
			 "FROM [DimensionAttribute]"

			' Build the where clause.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhereClauses.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")
			strSql &= " ORDER BY " & ValidatedOrderBy(strOrderBy)

			Using cmSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmSqlCommand.CommandTimeout = 15
				cmSqlCommand.Parameters.AddRange(aspParams)

				Using daSqlDataAdapter As New SqlDataAdapter(cmSqlCommand)
					Dim dtClsDtDimensionAttribute As New clsDtDimensionAttribute
					daSqlDataAdapter.Fill(dtClsDtDimensionAttribute)
					Return dtClsDtDimensionAttribute
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "clsDtDimensionAttribute GetDataTable(... of primary key strId...)"

	''' <summary>
	''' Gets a clsDrDimensionAttribute data row.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use.</param>
	''' <param name="stTransaction">SqlTransaction to use or Nothing.</param>
	''' <param name="intId">clsDbDimensionAttribute.Id value.</param>
	''' <remarks>
	''' <para>Throws exception on error.</para>
	''' </remarks>
	Friend Overloads Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intId As Integer) As clsDtDimensionAttribute

		Try
			Const strSql As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
			 "FROM [DimensionAttribute] " & _
			 "WHERE [Id] = @Id"

			Using cmSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmSqlCommand.CommandTimeout = 15
				cmSqlCommand.Parameters.AddWithValue("@Id", intId)

				Using daSqlDataAdapter As New SqlDataAdapter(cmSqlCommand)
					Dim dtClsDtDimensionAttribute As New clsDtDimensionAttribute
					daSqlDataAdapter.Fill(dtClsDtDimensionAttribute)
					Return dtClsDtDimensionAttribute
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "clsDtDimensionAttribute GetDataTableSort(... of primary key strId...)"

	''' <summary>
	''' Gets a clsDrDimensionAttribute data row.
	''' </summary>
	''' <param name="strOrderBy">Sort column(s) and order (required) e.g. ("Id DESC").</param>
	''' <param name="scConnection">SqlConnection to use.</param>
	''' <param name="stTransaction">SqlTransaction to use or Nothing.</param>
	''' <param name="intId">clsDbDimensionAttribute.Id value.</param>
	''' <remarks>
	''' <para>Throws exception on error.</para>
	''' </remarks>
	Friend Overloads Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intId As Integer) As clsDtDimensionAttribute

		Try
			Const strSql As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
			 "FROM [DimensionAttribute] " & _
			 "WHERE [Id] = @Id " & _
			 "ORDER BY "

			Using cmSqlCommand As New SqlCommand(strSql & ValidatedOrderBy(strOrderBy), scConnection, stTransaction)
				cmSqlCommand.CommandTimeout = 15
				cmSqlCommand.Parameters.AddWithValue("@Id", intId)

				Using daSqlDataAdapter As New SqlDataAdapter(cmSqlCommand)
					Dim dtClsDtDimensionAttribute As New clsDtDimensionAttribute
					daSqlDataAdapter.Fill(dtClsDtDimensionAttribute)
					Return dtClsDtDimensionAttribute
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "clsDsDimensionAttribute GetDataSet(...)"

	''' <summary>
	''' Gets all clsDrDimensionAttribute data rows in a DataSet.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use.</param>
	''' <param name="stTransaction">SqlTransaction to use or Nothing.</param>
	''' <remarks>
	''' <para>Throws exception on error.</para>
	''' <para>Returns a DataSet which has a clsDtDimensionAttribute in its Table collection.</para>
	''' </remarks>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDsDimensionAttribute

		Try
			Const strSql As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
			 "FROM [DimensionAttribute]"

			Using cmSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmSqlCommand.CommandTimeout = 15

				Using daSqlDataAdapter As New SqlDataAdapter(cmSqlCommand)
					Dim dsClsDsDimensionAttribute As New clsDsDimensionAttribute
					' The name "DimensionAttribute" maps the results onto the DataSet's table of
					' that name. If the names differed, Fill would add a separate untyped table
					' instead.
					daSqlDataAdapter.Fill(dsClsDsDimensionAttribute, "DimensionAttribute")
					Return dsClsDsDimensionAttribute
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "clsDsDimensionAttribute GetDataSetSort(...)"

	''' <summary>
	''' Gets all clsDrDimensionAttribute data rows in a DataSet.
	''' </summary>
	''' <param name="strOrderBy">Sort column(s) and order (required) e.g. ("Id DESC").</param>
	''' <param name="scConnection">SqlConnection to use.</param>
	''' <param name="stTransaction">SqlTransaction to use or Nothing.</param>
	''' <remarks>
	''' <para>Throws exception on error.</para>
	''' <para>Returns a DataSet which has a clsDtDimensionAttribute in its Table collection.</para>
	''' </remarks>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDsDimensionAttribute

		Try
			Const strSql As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
			 "FROM [DimensionAttribute] " & _
			 "ORDER BY "

			Using cmSqlCommand As New SqlCommand(strSql & ValidatedOrderBy(strOrderBy), scConnection, stTransaction)
				cmSqlCommand.CommandTimeout = 15

				Using daSqlDataAdapter As New SqlDataAdapter(cmSqlCommand)
					Dim dsClsDsDimensionAttribute As New clsDsDimensionAttribute
					daSqlDataAdapter.Fill(dsClsDsDimensionAttribute, "DimensionAttribute")
					Return dsClsDsDimensionAttribute
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "clsDsDimensionAttribute GetDataSet(... don't need this to set filter...)"

	''' <summary>
	''' Gets clsDrDimensionAttribute data row(s) using the given where filters in a DataSet.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use.</param>
	''' <param name="stTransaction">SqlTransaction to use or Nothing.</param>
	''' <remarks>
	''' <para>Throws exception on error.</para>
	''' <para>Returns a DataSet which has a clsDtDimensionAttribute in its Table collection.</para>
	''' </remarks>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsDimensionAttribute

		Try
			Dim lstWhereClauses As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
			 "FROM [DimensionAttribute]"

			' Build the where clause.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhereClauses.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

			Using cmSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmSqlCommand.CommandTimeout = 15
				cmSqlCommand.Parameters.AddRange(aspParams)

				Using daSqlDataAdapter As New SqlDataAdapter(cmSqlCommand)
					Dim dsClsDsDimensionAttribute As New clsDsDimensionAttribute
					daSqlDataAdapter.Fill(dsClsDsDimensionAttribute, "DimensionAttribute")
					Return dsClsDsDimensionAttribute
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "clsDsDimensionAttribute GetDataSetSort(... don't need this to set filter...)"

	''' <summary>
	''' Gets clsDrDimensionAttribute data row(s) using the given where filters in a DataSet.
	''' </summary>
	''' <param name="strOrderBy">Sort column(s) and order (required) e.g. ("Id DESC").</param>
	''' <param name="scConnection">SqlConnection to use.</param>
	''' <param name="stTransaction">SqlTransaction to use or Nothing.</param>
	''' <remarks>
	''' <para>Throws exception on error.</para>
	''' <para>Returns a DataSet which has a clsDtDimensionAttribute in its Table collection.</para>
	''' </remarks>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsDimensionAttribute

		Try
			Dim lstWhereClauses As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String = "SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
			 "FROM [DimensionAttribute]"

			' Build the where clause.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhereClauses.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")
			strSql &= " ORDER BY " & ValidatedOrderBy(strOrderBy)

			Using cmSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmSqlCommand.CommandTimeout = 15
				cmSqlCommand.Parameters.AddRange(aspParams)

				Using daSqlDataAdapter As New SqlDataAdapter(cmSqlCommand)
					Dim dsClsDsDimensionAttribute As New clsDsDimensionAttribute
					daSqlDataAdapter.Fill(dsClsDsDimensionAttribute, "DimensionAttribute")
					Return dsClsDsDimensionAttribute
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "String ValidatedOrderBy(...)"

	''' <summary>
	''' Checks that a sort expression only names columns of table "DimensionAttribute".
	''' </summary>
	''' <param name="strOrderBy">Sort column(s) and order e.g. ("Id DESC, Code").</param>
	''' <remarks>
	''' <para>Throws exception if the expression holds anything else.</para>
	''' </remarks>
	Private Shared Function ValidatedOrderBy(ByVal strOrderBy As String) As String

		' Must list the same columns the SELECT statements in this class return. A column added to
		' those queries cannot be sorted on until it is added here too.
		Dim astrColumns() As String = {"Id", "Attribute", "Code", "DisplayOrder", "DimensionId", "DBTimeStamp"}

		' Nothing is treated as an empty string, which splits into one empty item and is rejected.
		' So every Sort method throws when no sort expression is given, and a trailing comma such
		' as "Id," fails the same way.
		For Each strItem As String In If(strOrderBy, String.Empty).Split(","c)
			' Only spaces and tabs separate a column from its direction. Any other character stays
			' inside a word and makes that word fail the column or direction check.
			Dim astrWords() As String = strItem.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
			' Surrounding brackets are removed only for the comparison, so "[Code] DESC" passes as
			' column Code.
			Dim strColumn As String = If(astrWords.Length > 0, astrWords(0).Trim("["c, "]"c), String.Empty)
			' Each comma-separated item must be one word (a column) or two (a column and a
			' direction). Example: "Id DESC, Code" passes, while "Id DESC Code" (missing comma)
			' has three words and fails.
			Dim blnValid As Boolean = astrWords.Length >= 1 AndAlso astrWords.Length <= 2 AndAlso _
			 Array.Exists(astrColumns, Function(strName) String.Equals(strName, strColumn, StringComparison.OrdinalIgnoreCase))
			' The second word may only be ASC or DESC, in any letter case.
			If blnValid AndAlso astrWords.Length = 2 Then
				blnValid = String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse _
				 String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)
			End If
			' One bad item rejects the whole expression, so no query ever runs with part of a sort
			' applied.
			If Not blnValid Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
		Next

		' The text is returned exactly as given, brackets and spacing included, and is appended
		' straight into the SQL text. That is why every part of it is checked above.
		Return strOrderBy

	End Function

#End Region

#End Region

End Class
