Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbInventoryOffline

	#Region " Selects "

#Region " Selects by primary key "
	''' <summary>
	''' Retrieves a record from table "InventoryOffline" by primary key for use in a datatable.
	''' </summary>
	''' <param name="strOrderBy">Sort order</param>
	''' <param name="intID">integer</param>
	''' <returns>clsDtInventoryOffline.</returns>
	Friend Shared Function GetDataTableSort(strOrderBy As String, intID As Integer) As clsDbInventoryOffline.clsDtInventoryOffline
        ' The column list is repeated in every query in this class, so a column change has to be
        ' made in all of them. The text ends with "ORDER BY " so the checked sort order can be
        ' appended straight after it.
        Const strSQL As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " _
            & "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] WHERE [ID] = @ID ORDER BY "
		Try
            Using cnn As New SqlConnection(Settings.RmsConnectionString)
                cnn.Open()
                ' ValidateOrderBy runs after the connection is open and inside the Try. A rejected
                ' sort order reaches the caller wrapped in the ApplicationException below.
                Using cmd As New SqlCommand(strSQL & ValidateOrderBy(strOrderBy), cnn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using dad As New SqlDataAdapter(cmd)
                        Dim dt As New clsDtInventoryOffline
                        ' Fills the typed table directly rather than through a dataset. The table
                        ' is left with zero rows when no record has this ID.
                        dad.Fill(dt)
                        Return dt
                    End Using
                End Using
                cnn.Close()
            End Using
		Catch ex As System.Threading.ThreadAbortException
			' Rethrown unchanged so a thread abort is not turned into an ApplicationException by
			' the general Catch below.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try
	End Function
#End Region

#Region " All records "
	''' <summary>
	''' Retrieves all records from table "InventoryOffline" into a strongly typed dataset.
	''' </summary>
	''' <returns>clsDsInventoryOffline.</returns>
	Friend Shared Function GetDataSet() As clsDsInventoryOffline
        Const strSQL As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " _
            & "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"
		Try
            Using cnn As New SqlConnection(Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSQL, cnn)
                    ' Limits the query to 15 seconds instead of the ADO.NET default of 30. A
                    ' timeout surfaces as a SqlException, which the Catch below wraps.
                    cmd.CommandTimeout = 15
                    Using dad As New SqlDataAdapter(cmd)
                        Dim ds As New clsDsInventoryOffline
                        ' The source table name must match the table defined in
                        ' clsDsInventoryOffline so the rows land in the typed table. Under
                        ' DataAdapter mapping rules, a name with no match adds a new untyped table
                        ' instead.
                        dad.Fill(ds, "InventoryOffline")
                        Return ds
                    End Using
                End Using
                cnn.Close()
            End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Retrieves all records from table "InventoryOffline" into a strongly typed Output dataset.
	''' </summary>
	''' <param name="strOrderBy">Sort order</param>
	''' <returns>clsDsInventoryOffline.</returns>
	Friend Shared Function GetDataSetSort(strOrderBy As String) As clsDsInventoryOffline
        Const strSQL As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " _
            & "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] ORDER BY "
		Try
            Using cnn As New SqlConnection(Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSQL & ValidateOrderBy(strOrderBy), cnn)
                    cmd.CommandTimeout = 15
                    Using dad As New SqlDataAdapter(cmd)
                        Dim ds As New clsDsInventoryOffline
                        dad.Fill(ds, "InventoryOffline")
                        Return ds
                    End Using
                End Using
                cnn.Close()
            End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try
	End Function
#End Region

#Region " Dynamic where clause "
	''' <summary>
	''' Retrieves records from table "InventoryOffline" into a strongly typed dataset. 
	''' </summary>
	''' <param name="aspParams">List of SqlParameters to be added to the
	''' WHERE clause. The ParameterName (like @FirstName) must match a column
	''' name preceded with '@'. If more than one parameter an 'AND' will
	''' be inserted between each WHERE clause statement.</param>
	''' <returns>clsDsInventoryOffline.</returns>
	Friend Shared Function GetDataSet( _
			ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
		) _
		As clsDsInventoryOffline
        Const strSQL As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " _
            & "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"
		Try
			'---- Create WHERE clauses ---------------------------------------------
			Dim liWhereParts As New List(Of String)()
			For Each sp As System.Data.SqlClient.SqlParameter In aspParams
				' This check runs before the connection opens, but the outer Catch still wraps its
				' ApplicationException, so callers find this message in InnerException.
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						sp.ParameterName _
					)
				End If

				' The column name is the parameter name with '@' trimmed and wrapped in square
				' brackets, so @StoreID gives "[StoreID] = @StoreID". The parameter name must
				' therefore be spelt exactly like the column.
				liWhereParts.Add( _
					"[" & sp.ParameterName.Trim("@"c) & "] = " & _
					sp.ParameterName _
				)
			Next

            Dim strSQLWhere As String = strSQL
			If liWhereParts.Count > 0 Then
                ' Clauses are joined with AND, so @StoreID and @ItemID give "WHERE [StoreID] =
                ' @StoreID AND [ItemID] = @ItemID". Called with no parameters, no WHERE is added
                ' and every row is returned.
                strSQLWhere += " WHERE " & Join(liWhereParts.ToArray(), " AND ")
			End If
			'---- End of WHERE clauses --------------------------------------------
            Using cnn As New SqlConnection(Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSQLWhere, cnn)
                    cmd.CommandTimeout = 15
                    ' AddRange attaches the same SqlParameter objects whose names were written
                    ' into the WHERE text, so every placeholder has a value.
                    cmd.Parameters.AddRange(aspParams)
                    Using dad As New SqlDataAdapter(cmd)
                        Dim ds As New clsDsInventoryOffline
                        dad.Fill(ds, "InventoryOffline")
                        Return ds
                    End Using
                End Using
                cnn.Close()
            End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves records from table "InventoryOffline" into a strongly typed dataset. 
	''' </summary>
	''' <param name="strOrderBy">Sort order</param>
	''' <param name="aspParams">List of SqlParameters to be added to the
	''' WHERE clause. The ParameterName (like @FirstName) must match a column
	''' name preceded with '@'. If more than one parameter an 'AND' will
	''' be inserted between each WHERE clause statement.</param>
	''' <returns>clsDsInventoryOffline.</returns>
	Friend Shared Function GetDataSetSort( _
			strOrderBy As String,
			ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
		) _
		As clsDsInventoryOffline
        Const strSQL As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " _
            & "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"
		Try
			'---- Create WHERE clauses ---------------------------------------------
			Dim liWhereParts As New List(Of String)()
			For Each sp As System.Data.SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						sp.ParameterName _
					)
				End If

				liWhereParts.Add( _
					"[" & sp.ParameterName.Trim("@"c) & "] = " & _
					sp.ParameterName _
				)
			Next

            Dim strSQLWhere As String = strSQL
			If liWhereParts.Count > 0 Then
                ' With no parameters no WHERE is added, and the ORDER BY below then sorts the
                ' whole table.
                strSQLWhere += " WHERE " & Join(liWhereParts.ToArray(), " AND ")
			End If

            ' ORDER BY has to follow the WHERE text, so it is appended only after the filters. A
            ' rejected sort order throws here, before any connection is opened.
            strSQLWhere += " ORDER BY " & ValidateOrderBy(strOrderBy)
			'---- End of WHERE clauses --------------------------------------------
            Using cnn As New SqlConnection(Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSQLWhere, cnn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using dad As New SqlDataAdapter(cmd)
                        Dim ds As New clsDsInventoryOffline
                        dad.Fill(ds, "InventoryOffline")
                        Return ds
                    End Using
                End Using
                cnn.Close()
            End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves records from table "InventoryOffline" into a strongly typed dataset. 
	''' </summary>
	''' <param name="aspParams">List of SqlParameters to be added to the
	''' WHERE clause. The ParameterName (like @FirstName) must match a column
	''' name preceded with '@'. If the ParameterType is string then an 'LIKE' will
	''' be used. If more than one parameter an 'AND' will
	''' be inserted between each WHERE clause statement.</param>
	''' <returns>clsDsInventoryOffline.</returns>
	Friend Shared Function GetDataSetLike( _
			ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
		) _
		As clsDsInventoryOffline
        Const strSQL As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " _
            & "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"
		Try
			'---- Create WHERE clauses ---------------------------------------------
			Dim liWhereParts As New List(Of String)()
			For Each sp As System.Data.SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						sp.ParameterName _
					)
				End If

				' LIKE or "=" is chosen by the runtime type of Value, not by SqlDbType. A string
				' value acts as a pattern, so the caller adds any % or _ wildcards, e.g.
				' "%damaged%" for @Comment.
				If TypeOf sp.Value Is String Then
					liWhereParts.Add( _
						"[" & sp.ParameterName.Trim("@"c) & "] LIKE " & _
						sp.ParameterName _
					)
				Else
					' Non-string values, DBNull included, use "=". Under the SQL Server default
					' ANSI_NULLS setting, "= NULL" matches no row.
					liWhereParts.Add( _
						"[" & sp.ParameterName.Trim("@"c) & "] = " & _
						sp.ParameterName _
					)
				End If
			Next

            Dim strSQLWhere As String = strSQL
			If liWhereParts.Count > 0 Then
                strSQLWhere += " WHERE " & Join(liWhereParts.ToArray(), " AND ")
			End If
			'---- End of WHERE clauses --------------------------------------------
            Using cnn As New SqlConnection(Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSQLWhere, cnn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using dad As New SqlDataAdapter(cmd)
                        Dim ds As New clsDsInventoryOffline
                        dad.Fill(ds, "InventoryOffline")
                        Return ds
                    End Using
                End Using
                cnn.Close()
            End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves records from table "InventoryOffline" into a strongly typed dataset. 
	''' </summary>
	''' <param name="strOrderBy">Sort order</param>
	''' <param name="aspParams">List of SqlParameters to be added to the
	''' WHERE clause. The ParameterName (like @FirstName) must match a column
	''' name preceded with '@'. If the ParameterType is string then an 'LIKE' will
	''' be used. If more than one parameter an 'AND' will
	''' be inserted between each WHERE clause statement.</param>
	''' <returns>clsDsInventoryOffline.</returns>
	Friend Shared Function GetDataSetLikeSort( _
			strOrderBy As String,
			ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
		) _
		As clsDsInventoryOffline
        Const strSQL As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " _
            & "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"
		Try
			'---- Create WHERE clauses ---------------------------------------------
			Dim liWhereParts As New List(Of String)()
			For Each sp As System.Data.SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						sp.ParameterName _
					)
				End If

				' Same rule as GetDataSetLike: string values become LIKE patterns and anything
				' else uses "=".
				If TypeOf sp.Value Is String Then
					liWhereParts.Add( _
						"[" & sp.ParameterName.Trim("@"c) & "] LIKE " & _
						sp.ParameterName _
					)
				Else
					liWhereParts.Add( _
						"[" & sp.ParameterName.Trim("@"c) & "] = " & _
						sp.ParameterName _
					)
				End If
			Next

            Dim strSQLWhere As String = strSQL
			If liWhereParts.Count > 0 Then
                strSQLWhere += " WHERE " & Join(liWhereParts.ToArray(), " AND ")
			End If

            ' Appended after the WHERE text, as SQL requires. A rejected sort order throws here,
            ' before any connection is opened.
            strSQLWhere += " ORDER BY " & ValidateOrderBy(strOrderBy)
			'---- End of WHERE clauses --------------------------------------------
            Using cnn As New SqlConnection(Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSQLWhere, cnn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using dad As New SqlDataAdapter(cmd)
                        Dim ds As New clsDsInventoryOffline
                        dad.Fill(ds, "InventoryOffline")
                        Return ds
                    End Using
                End Using
                cnn.Close()
            End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try
	End Function
#End Region

#Region " Select by Primary Key "

	''' <summary>
	''' Retrieves a record from table "InventoryOffline" by primary key.
	''' </summary>
	''' <param name="intID">integer</param>
	''' <returns>clsDsInventoryOffline.</returns>
	Friend Shared Function GetDataSet(intID As Integer) As clsDsInventoryOffline
        Const strSQL As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " _
            & "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] WHERE [ID] = @ID"
		Try
            Using cnn As New SqlConnection(Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSQL, cnn)
                    cmd.CommandTimeout = 15
                    ' AddWithValue infers an int parameter from intID, which matches the integer
                    ' key compared in the WHERE clause.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using dad As New SqlDataAdapter(cmd)
                        Dim ds As New clsDsInventoryOffline
                        ' Returns a dataset whose InventoryOffline table has zero rows when no
                        ' record has this ID.
                        dad.Fill(ds, "InventoryOffline")
                        Return ds
                    End Using
                End Using
                cnn.Close()
            End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves a record from table "InventoryOffline" by primary key.
	''' </summary>
	''' <param name="strOrderBy">Sort order</param>
	''' <param name="intID">integer</param>
	''' <returns>clsDsInventoryOffline.</returns>
	Friend Shared Function GetDataSetSort(strOrderBy As String, intID As Integer) As clsDsInventoryOffline
        ' Ends with "ORDER BY " so the checked sort order can be appended directly. The column
        ' list must stay the same as in the other queries here.
        Const strSQL As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " _
            & "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] WHERE [ID] = @ID ORDER BY "
		Try
            Using cnn As New SqlConnection(Settings.RmsConnectionString)
                cnn.Open()
                ' ValidateOrderBy runs after the connection is open and inside the Try. A rejected
                ' sort order reaches the caller wrapped in the ApplicationException below.
                Using cmd As New SqlCommand(strSQL & ValidateOrderBy(strOrderBy), cnn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using dad As New SqlDataAdapter(cmd)
                        Dim ds As New clsDsInventoryOffline
                        dad.Fill(ds, "InventoryOffline")
                        Return ds
                    End Using
                End Using
                cnn.Close()
            End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves a record from table "InventoryOffline" by primary key. Same as select by primary key.
	''' </summary>
	''' <param name="intID">integer</param>
	''' <returns>clsDsInventoryOffline.</returns>
	Friend Shared Function GetRecord(intID As Integer) As clsDsInventoryOffline
        Const strSQL As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " _
            & "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] WHERE [ID] = @ID"
		Try
            Using cnn As New SqlConnection(Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSQL, cnn)
                    cmd.CommandTimeout = 15
                    ' AddWithValue infers an int parameter from intID. An unknown ID gives an
                    ' empty table, not an exception.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using dad As New SqlDataAdapter(cmd)
                        Dim ds As New clsDsInventoryOffline
                        dad.Fill(ds, "InventoryOffline")
                        Return ds
                    End Using
                End Using
                cnn.Close()
            End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetRecord: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Retrieves records from table "InventoryOffline" into a strongly typed dataset. 
	''' </summary>
	''' <param name="aspParams">List of SqlParameters to be added to the
	''' WHERE clause. The ParameterName (like @FirstName) must match a column
	''' name preceded with '@'. If more than one parameter an 'AND' will
	''' be inserted between each WHERE clause statement.</param>
	''' <returns>clsDsInventoryOffline.</returns>
	Friend Shared Function GetRecord( _
			ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
		) _
		As clsDsInventoryOffline
        Const strSQL As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " _
            & "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"
		Try
			'---- Create WHERE clauses ---------------------------------------------
			Dim liWhereParts As New List(Of String)()
			' Same rule as GetDataSet: each parameter name must be '@' plus a column name, and
			' parameters are joined with AND.
			For Each sp As System.Data.SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						sp.ParameterName _
					)
				End If

				liWhereParts.Add( _
					"[" & sp.ParameterName.Trim("@"c) & "] = " & _
					sp.ParameterName _
				)
			Next

            Dim strSQLWhere As String = strSQL
			If liWhereParts.Count > 0 Then
                strSQLWhere += " WHERE " & Join(liWhereParts.ToArray(), " AND ")
			End If
			'---- End of WHERE clauses --------------------------------------------
            Using cnn As New SqlConnection(Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSQLWhere, cnn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using dad As New SqlDataAdapter(cmd)
                        Dim ds As New clsDsInventoryOffline
                        dad.Fill(ds, "InventoryOffline")
                        Return ds
                    End Using
                End Using
                cnn.Close()
            End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetRecord: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves records from table "InventoryOffline" into a strongly typed dataset. 
	''' </summary>
	''' <param name="aspParams">List of SqlParameters to be added to the
	''' WHERE clause. The ParameterName (like @FirstName) must match a column
	''' name preceded with '@'. If the ParameterType is string then an 'LIKE' will
	''' be used. If more than one parameter an 'AND' will
	''' be inserted between each WHERE clause statement.</param>
	''' <returns>clsDsInventoryOffline.</returns>
	Friend Shared Function GetRecordLike( _
			ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
		) _
		As clsDsInventoryOffline
        Const strSQL As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " _
            & "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"
		Try
			'---- Create WHERE clauses ---------------------------------------------
			Dim liWhereParts As New List(Of String)()
			For Each sp As System.Data.SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						sp.ParameterName _
					)
				End If

				' Same rule as GetDataSetLike: string values become LIKE patterns and anything
				' else uses "=".
				If TypeOf sp.Value Is String Then
					liWhereParts.Add( _
						"[" & sp.ParameterName.Trim("@"c) & "] LIKE " & _
						sp.ParameterName _
					)
				Else
					liWhereParts.Add( _
						"[" & sp.ParameterName.Trim("@"c) & "] = " & _
						sp.ParameterName _
					)
				End If
			Next

            Dim strSQLWhere As String = strSQL
			If liWhereParts.Count > 0 Then
                strSQLWhere += " WHERE " & Join(liWhereParts.ToArray(), " AND ")
			End If
			'---- End of WHERE clauses --------------------------------------------
            Using cnn As New SqlConnection(Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSQLWhere, cnn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using dad As New SqlDataAdapter(cmd)
                        Dim ds As New clsDsInventoryOffline
                        dad.Fill(ds, "InventoryOffline")
                        Return ds
                    End Using
                End Using
                cnn.Close()
            End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetRecord: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try
	End Function
#End Region

	#End Region

	''' <summary>
	''' Accepts only a list of column names, each optionally followed by ASC or DESC.
	''' </summary>
	''' <param name="strOrderBy">Sort order</param>
	''' <returns>The sort order unchanged.</returns>
	Private Shared Function ValidateOrderBy(strOrderBy As String) As String
		' Each comma-separated item must be one column name made of letters, digits and
		' underscores, optionally in square brackets and optionally followed by ASC or DESC in any
		' case. So "[Date] DESC, ItemID" passes, and an item with quotes, semicolons, dots or
		' parentheses throws.
		Dim rxItem As New Regex("^\s*\[?[A-Za-z_][A-Za-z0-9_]*\]?(\s+(ASC|DESC))?\s*$", RegexOptions.IgnoreCase)
		' Nothing is treated as an empty string, and its single empty item fails the pattern, so
		' an empty or missing sort order always throws. A trailing comma fails the same way.
		For Each strItem As String In If(strOrderBy, "").Split(","c)
			If Not rxItem.IsMatch(strItem) Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
		Next
		' The caller's string is returned as given rather than rebuilt, so the SQL gets exactly
		' the text that was checked.
		Return strOrderBy
	End Function

End Class
