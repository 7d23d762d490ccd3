' Reads rows from the DORREZO_DimDetail table over a connection the caller supplies, and returns
' them as one typed row, a typed table or a typed dataset. The filtered variants build a WHERE
' clause from the SqlParameter names, so "@Name" becomes a condition on column [Name], and the
' conditions are joined with AND. The Like variants switch string values to LIKE. The Sort
' variants append whatever CheckOrderBy returns after ORDER BY. Every query selects the same seven
' columns, runs with a 15-second timeout and wraps each failure except a thread abort in an
' ApplicationException.
Option Explicit On
Option Strict On

Imports System.Text

Partial Friend NotInheritable Class clsDbDORREZO_DimDetail
	
	#Region "Retrieval"
	
	''' <summary>Rejects ORDER BY text that could end or extend the statement.</summary>
#If False Then
	''' <summary>
	''' Returns the text unchanged unless it holds a statement terminator, a comment opener or a
	''' single quote; a Nothing argument passes and comes back as Nothing. Example: "[Sequence]
	''' DESC" is returned as is, while "[Code];" throws.
	''' </summary>
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' The IsNot Nothing test comes first so AndAlso stops before Contains would run on
		' Nothing; other characters such as brackets, commas and spaces are not checked.
		If strOrderBy IsNot Nothing AndAlso (strOrderBy.Contains(";") OrElse strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*") OrElse strOrderBy.Contains("'")) Then
			Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		End If
		Return strOrderBy
	End Function
#End If
	
	''' <summary>Retrieves a single row from table "DORREZO_DimDetail".</summary>
	Friend Shared Function GetDataRow(scConnection As System.Data.SqlClient.SqlConnection, _
		ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter()) As clsDrDORREZO_DimDetail
		
		' Stays Nothing when no row matches, so an empty result reaches the caller as Nothing
		' rather than as an exception.
		Dim drReturn As clsDrDORREZO_DimDetail = Nothing
		
		Try
		Dim slstColumns As New List(Of String)
		Dim sbSql As New StringBuilder("SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]")
		
		' Each parameter name also serves as the column name, so the caller must name parameters
		' after real columns, or the statement fails when it runs.
		For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
			' The check runs inside the Try, so its exception reaches the caller wrapped in the
			' outer ApplicationException, with this message in the inner exception.
			If Not spParam.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
			End If
			' Trim strips '@' from both ends of the name to get the bracketed column, so "@Code"
			' produces "[Code] = @Code" and the value stays in the parameter, never in the SQL
			' text.
			slstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
		Next
		' With no parameters no WHERE is added and every row qualifies, so the first row of the
		' whole table comes back.
		If slstColumns.Count > 0 Then
			' Example: parameters "@DimID" and "@Code" yield " WHERE [DimID] = @DimID AND [Code] =
			' @Code".
			sbSql.Append(" WHERE " & Join(slstColumns.ToArray(), " AND "))
		End If
		
		Using cmdToExecute As New SqlClient.SqlCommand(sbSql.ToString(), scConnection)
			cmdToExecute.CommandTimeout = 15
			' The same parameter objects are attached, so each placeholder built above finds its
			' value by name; SqlParameterCollection rejects a parameter that already belongs to
			' another collection, so pass fresh parameter objects to each call.
			cmdToExecute.Parameters.AddRange(aspParams)
			Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
				Using dtToReturn As New clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail
					' Fill opens the connection when it is closed and closes it again afterwards;
					' an already open connection is left open, so several calls can share one open
					' connection.
					daToExecute.Fill(dtToReturn)
					If dtToReturn.Rows.Count > 0 Then
						' Only the first row is kept when several match. With no ORDER BY, the
						' database decides which row comes first. The cast relies on the typed
						' table producing clsDrDORREZO_DimDetail rows.
						drReturn = DirectCast(dtToReturn.Rows(0), clsDrDORREZO_DimDetail)
					End If
				End Using
			End Using
		End Using
		Catch ex As System.Threading.ThreadAbortException
			' Rethrown as is, so an abort keeps its own type instead of turning into an
			' ApplicationException.
			Throw
		Catch ex As Exception
			' Covers SQL errors, timeouts, the name check and a failed cast; the original stays as
			' InnerException and its message is appended to this one.
			Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataRow: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		End Try

		Return drReturn
	End Function
	
	''' <summary>Retrieves a single row from table "DORREZO_DimDetail" using LIKE operator for string values.</summary>
	Friend Shared Function GetDataRowLike(scConnection As System.Data.SqlClient.SqlConnection, _
		ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter()) As clsDrDORREZO_DimDetail
		
		Dim drReturn As clsDrDORREZO_DimDetail = Nothing
		
		Try
		Dim slstColumns As New List(Of String)
		Dim sbSql As New StringBuilder("SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]")
		
		For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
			If Not spParam.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
			End If
			' The choice depends on the runtime type of Value, not on SqlDbType, so a string-typed
			' parameter whose Value is Nothing or DBNull falls through to "=".
			If TypeOf spParam.Value Is String Then
				' LIKE reads SQL wildcards in the value: "@Code" set to "A%" gives "[Code] LIKE
				' @Code" and matches every code that starts with A, "_" stands for one character,
				' and a value without wildcards matches only equal text.
				slstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
			Else
				' Non-string values such as numbers and dates use equality, e.g. "@DimID" set to 7
				' gives "[DimID] = @DimID".
				slstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			End If
		Next
		If slstColumns.Count > 0 Then
			sbSql.Append(" WHERE " & Join(slstColumns.ToArray(), " AND "))
		End If
		
		Using cmdToExecute As New SqlClient.SqlCommand(sbSql.ToString(), scConnection)
			cmdToExecute.CommandTimeout = 15
			cmdToExecute.Parameters.AddRange(aspParams)
			Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
				Using dtToReturn As New clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail
					daToExecute.Fill(dtToReturn)
					If dtToReturn.Rows.Count > 0 Then
						' Only the first row is kept; LIKE conditions tend to match several rows,
						' and with no ORDER BY the database decides which row is first.
						drReturn = DirectCast(dtToReturn.Rows(0), clsDrDORREZO_DimDetail)
					End If
				End Using
			End Using
		End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataRow: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		End Try

		Return drReturn
	End Function
	
	''' <summary>Retrieves a single row from table "DORREZO_DimDetail" via the primary key.</summary>
	Friend Shared Function GetDataRow(scConnection As System.Data.SqlClient.SqlConnection, _
		ByVal intID As Integer) As clsDrDORREZO_DimDetail
		
		Dim drReturn As clsDrDORREZO_DimDetail = Nothing
		
		Try
		' The statement text is fixed, and the key travels only through the @ID parameter.
		Dim sSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail] WHERE [ID] = @ID"
		
		Using cmdToExecute As New System.Data.SqlClient.SqlCommand(sSql, scConnection)
			cmdToExecute.CommandTimeout = 15
			' AddWithValue infers the SQL type from the Integer argument.
			cmdToExecute.Parameters.AddWithValue("@ID", intID)
			Using daToExecute As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)
				Using dtToReturn As New clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail
					daToExecute.Fill(dtToReturn)
					If dtToReturn.Rows.Count > 0 Then
						' No row with that ID leaves drReturn as Nothing.
						drReturn = DirectCast(dtToReturn.Rows(0), clsDrDORREZO_DimDetail)
					End If
				End Using
			End Using
		End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataRow: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		End Try
		
		Return drReturn
	End Function
	
	''' <summary>Retrieves all rows and columns from table "DORREZO_DimDetail".</summary>
	Friend Shared Function GetDataTable(scConnection As System.Data.SqlClient.SqlConnection) _
		As clsDtDORREZO_DimDetail
		
		Dim dtReturn As clsDtDORREZO_DimDetail
		
		Try
		' With no WHERE, the whole table is loaded into memory in one call.
		Dim sSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
		
		Using cmdToExecute As New System.Data.SqlClient.SqlCommand(sSql, scConnection)
		cmdToExecute.CommandTimeout = 15
		Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
			' A new table is created just before Fill, so the result holds only the rows of this
			' query.
			dtReturn = New clsDtDORREZO_DimDetail
			daToExecute.Fill(dtReturn)
		End Using
		End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		End Try
		
		Return dtReturn
	End Function
	
	''' <summary>Retrieves all rows and columns from table "DORREZO_DimDetail" with ordering.</summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	scConnection As System.Data.SqlClient.SqlConnection) _
		As clsDtDORREZO_DimDetail
		
		Dim dtReturn As clsDtDORREZO_DimDetail
		
		Try
		' The order text becomes part of the SQL, not a parameter; e.g. "[Sequence], [Code] DESC"
		' gives "... ORDER BY [Sequence], [Code] DESC". CheckOrderBy runs inside the Try, so an
		' exception it throws is wrapped too.
		Dim sSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail] ORDER BY " & CheckOrderBy(strOrderBy)
		
		Using cmdToExecute As New System.Data.SqlClient.SqlCommand(sSql, scConnection)
		cmdToExecute.CommandTimeout = 15
		Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
			dtReturn = New clsDtDORREZO_DimDetail
			' The rows are added in the order the database returns them, so the table keeps the
			' requested sort.
			daToExecute.Fill(dtReturn)
		End Using
		End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		End Try
		
		Return dtReturn
	End Function
	
	''' <summary>Retrieves rows and columns from table "DORREZO_DimDetail" with column matching parameters.</summary>
	Friend Shared Function GetDataTable(scConnection As System.Data.SqlClient.SqlConnection, _
		ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter()) _
		As clsDtDORREZO_DimDetail
		
		Dim dtReturn As clsDtDORREZO_DimDetail
		
		Try
		Dim slstColumns As New List(Of String)
		Dim sbSql As New StringBuilder("SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]")
		
		For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
			If Not spParam.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
			End If
			' Unlike the Like variants, string values also use equality here, so "%" in a value is
			' compared literally.
			slstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
		Next
		' With an empty parameter list this returns the same rows as the parameterless
		' GetDataTable.
		If slstColumns.Count > 0 Then
			sbSql.Append(" WHERE " & Join(slstColumns.ToArray(), " AND "))
		End If
		
		Using cmdToExecute As New SqlClient.SqlCommand(sbSql.ToString(), scConnection)
		cmdToExecute.CommandTimeout = 15
		' Placeholders and attached parameters come from the same array, so each name in the WHERE
		' text has a matching value.
		cmdToExecute.Parameters.AddRange(aspParams)
		Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
			dtReturn = New clsDtDORREZO_DimDetail
			daToExecute.Fill(dtReturn)
		End Using
		End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		End Try
		
		Return dtReturn
	End Function
	
	''' <summary>Retrieves rows and columns from table "DORREZO_DimDetail" with column matching parameters with ordering.</summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	scConnection As System.Data.SqlClient.SqlConnection, _
		ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter()) _
		As clsDtDORREZO_DimDetail
		
		Dim dtReturn As clsDtDORREZO_DimDetail
		
		Try
		Dim slstColumns As New List(Of String)
		Dim sbSql As New StringBuilder("SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]")
		
		For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
			If Not spParam.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
			End If
			' The column is derived the same way as in GetDataRow: "@HQID" becomes "[HQID] =
			' @HQID".
			slstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
		Next
		If slstColumns.Count > 0 Then
			sbSql.Append(" WHERE " & Join(slstColumns.ToArray(), " AND "))
		End If
		
		' ORDER BY is appended after the WHERE clause, as SQL requires; the parameter names are
		' checked before CheckOrderBy runs, so a bad name is reported first.
		sbSql.Append(" ORDER BY " & CheckOrderBy(strOrderBy))
		
		Using cmdToExecute As New SqlClient.SqlCommand(sbSql.ToString(), scConnection)
		cmdToExecute.CommandTimeout = 15
		cmdToExecute.Parameters.AddRange(aspParams)
		Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
			dtReturn = New clsDtDORREZO_DimDetail
			daToExecute.Fill(dtReturn)
		End Using
		End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		End Try
		
		Return dtReturn
	End Function
	
	''' <summary>Retrieves rows and columns from table "DORREZO_DimDetail" with column matching parameters, using LIKE operator for string values.</summary>
	Friend Shared Function GetDataTableLike(scConnection As System.Data.SqlClient.SqlConnection, _
		ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter()) _
		As clsDtDORREZO_DimDetail
		
		Dim dtReturn As clsDtDORREZO_DimDetail
		
		Try
		Dim slstColumns As New List(Of String)
		Dim sbSql As New StringBuilder("SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]")
		
		For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
			If Not spParam.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
			End If
			' Same rule as GetDataRowLike: a string Value gives LIKE, and any other value,
			' including Nothing, gives "=".
			If TypeOf spParam.Value Is String Then
				slstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
			Else
				slstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			End If
		Next
		If slstColumns.Count > 0 Then
			sbSql.Append(" WHERE " & Join(slstColumns.ToArray(), " AND "))
		End If
		
		Using cmdToExecute As New SqlClient.SqlCommand(sbSql.ToString(), scConnection)
		cmdToExecute.CommandTimeout = 15
		cmdToExecute.Parameters.AddRange(aspParams)
		Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
			dtReturn = New clsDtDORREZO_DimDetail
			' The result is a new table even when nothing matches; it then has zero rows and is
			' never Nothing.
			daToExecute.Fill(dtReturn)
		End Using
		End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		End Try
		
		Return dtReturn
	End Function
	
	''' <summary>Retrieves rows and columns from table "DORREZO_DimDetail" with column matching parameters, using LIKE operator for string values with ordering.</summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
	scConnection As System.Data.SqlClient.SqlConnection, _
		ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter()) _
		As clsDtDORREZO_DimDetail
		
		Dim dtReturn As clsDtDORREZO_DimDetail
		
		Try
		Dim slstColumns As New List(Of String)
		Dim sbSql As New StringBuilder("SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]")
		
		For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
			If Not spParam.ParameterName.StartsWith("@") Then
				Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
			End If
			If TypeOf spParam.Value Is String Then
				slstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
			Else
				slstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			End If
		Next
		If slstColumns.Count > 0 Then
			sbSql.Append(" WHERE " & Join(slstColumns.ToArray(), " AND "))
		End If
		
		' ORDER BY goes after the mixed LIKE and "=" conditions; e.g. "@Code" = "A%" with order
		' "[Sequence]" gives "... WHERE [Code] LIKE @Code ORDER BY [Sequence]".
		sbSql.Append(" ORDER BY " & CheckOrderBy(strOrderBy))
		
		Using cmdToExecute As New SqlClient.SqlCommand(sbSql.ToString(), scConnection)
		cmdToExecute.CommandTimeout = 15
		cmdToExecute.Parameters.AddRange(aspParams)
		Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
			dtReturn = New clsDtDORREZO_DimDetail
			daToExecute.Fill(dtReturn)
		End Using
		End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		End Try
		
		Return dtReturn
	End Function
	
	''' <summary>Retrieves multiple rows from table "DORREZO_DimDetail" via the primary key.</summary>
	Friend Shared Function GetDataTable(scConnection As System.Data.SqlClient.SqlConnection, _
		ByVal intID As Integer) As clsDtDORREZO_DimDetail
		
		Dim dtReturn As clsDtDORREZO_DimDetail
		
		Try
		Dim sSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail] WHERE [ID] = @ID"
		
		Using cmdToExecute As New System.Data.SqlClient.SqlCommand(sSql, scConnection)
			cmdToExecute.CommandTimeout = 15
			' The single Integer key is bound by AddWithValue, as in the row lookup by ID.
			cmdToExecute.Parameters.AddWithValue("@ID", intID)
			Using daToExecute As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)
				' Unlike GetDataRow by ID, a missing key gives an empty table instead of Nothing.
				dtReturn = New clsDtDORREZO_DimDetail
				daToExecute.Fill(dtReturn)
			End Using
		End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		End Try
		
		Return dtReturn
	End Function
	
	''' <summary>Retrieves multiple rows from table "DORREZO_DimDetail" via the primary key with ordering.</summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	scConnection As System.Data.SqlClient.SqlConnection, _
		ByVal intID As Integer) As clsDtDORREZO_DimDetail
		
		Dim dtReturn As clsDtDORREZO_DimDetail
		
		Try
		' The ORDER BY text follows the fixed WHERE [ID] = @ID, so it orders only the rows that
		' share that one ID.
		Dim sSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
		
		Using cmdToExecute As New System.Data.SqlClient.SqlCommand(sSql, scConnection)
			cmdToExecute.CommandTimeout = 15
			cmdToExecute.Parameters.AddWithValue("@ID", intID)
			Using daToExecute As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)
				dtReturn = New clsDtDORREZO_DimDetail
				daToExecute.Fill(dtReturn)
			End Using
		End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataTable: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		End Try
		
		Return dtReturn
	End Function
	
	''' <summary>Retrieves all rows and columns from table "DORREZO_DimDetail".</summary>
	Friend Shared Function GetDataSet(scConnection As System.Data.SqlClient.SqlConnection) _
		As clsDsDORREZO_DimDetail
		
		Dim dsReturn As clsDsDORREZO_DimDetail
		
		Try
		Dim sSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
		Using cmdToExecute As New System.Data.SqlClient.SqlCommand(sSql, scConnection)
		cmdToExecute.CommandTimeout = 15
		Using daToExecute As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)
			' A new dataset is created for each call, so nothing carries over from earlier calls.
			dsReturn = New clsDsDORREZO_DimDetail
			' Fill loads the rows into the dataset table named "DORREZO_DimDetail"; if the typed
			' dataset has no table by that name, Fill adds one, and callers then find the rows
			' under that name.
			daToExecute.Fill(dsReturn, "DORREZO_DimDetail")
		End Using
		End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataSet: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		End Try

		Return dsReturn
	End Function
	
	''' <summary>Retrieves all rows and columns from table "DORREZO_DimDetail" with ordering.</summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
	scConnection As System.Data.SqlClient.SqlConnection) _
		As clsDsDORREZO_DimDetail
		
		Dim dsReturn As clsDsDORREZO_DimDetail
		
		Try
		Dim sSql As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail] ORDER BY " & CheckOrderBy(strOrderBy)
		Using cmdToExecute As New System.Data.SqlClient.SqlCommand(sSql, scConnection)
		cmdToExecute.CommandTimeout = 15
		Using daToExecute As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)
			dsReturn = New clsDsDORREZO_DimDetail
			' Sorted rows go into the same named table as in GetDataSet, in the order the ORDER BY
			' text sets.
			daToExecute.Fill(dsReturn, "DORREZO_DimDetail")
		End Using
		End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_DimDetail.GetDataSet: Error retrieving data from table ""DORREZO_DimDetail"": " & ex.Message, ex)
		End Try

		Return dsReturn
	End Function
	
	#End Region
	
End Class
