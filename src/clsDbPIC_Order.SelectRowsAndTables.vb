Partial Friend NotInheritable Class clsDbPIC_Order

#Region "Public Methods"

	''' <summary>
	''' Returns the first PIC_Order record that matches the provided parameters.  Because
	''' an exact match is done for all parameters, you cannot perform LIKE queries with
	''' strings. For more advanced searches use GetDataTable(...)
	''' </summary>
	''' <param name="aspParams">One ore more parameters; first must be the parameter name and second should be
	''' the parameter value.  When assigning a value to a string, use vbNullString instead of
	''' Nothing if you want to search for records with empty strings.  Be sure to leading
	''' '@' in the parameter name.  Example: New SqlParameter("@ID", MyID)</param>
	''' <returns>If a match is found, a clsDrPIC_Order; If not match is found, returns Nothing.</returns>
	''' <exception cref="System.ApplicationException">Thrown when an unexpected error occurs.  The "InnerException"
	''' property contains the original exception.</exception>
	''' <remarks>Only one parameter is actually used to locate the match because only one is needed to ensure a
	''' unique record.  If multiple parameters are provided, the first one that is not Nothing will be used and
	''' all others ignored.  The ID parameter will always be used, if provided, as it is always sufficient and
	''' most efficient.</remarks>
	Friend Shared Function GetDataRow(ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrPIC_Order

		Const MY_QUERY_WHERE As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
		Dim dr As clsDrPIC_Order = Nothing

		Try

			' Collect the parameters into a list
			Dim lstWhere As New System.Collections.Generic.List(Of String)
			Dim strWhere As String = MY_QUERY_WHERE
			' If two parameters share a name, the command declares the same variable twice and the
			' server rejects it.
			For Each sp As System.Data.SqlClient.SqlParameter In aspParams
				' This exception is raised inside the Try, so the general handler below wraps it
				' in a second ApplicationException, and the caller finds this message in
				' InnerException. It is raised before any connection is opened.
				If Not sp.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' Every parameter becomes a condition, and all are joined with AND, so each one
				' narrows the match. The column name is the parameter name without its '@'. For
				' example, "@OrderID" gives "[OrderID] = @OrderID", so the name must equal a
				' PIC_Order column.
				lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			' Add the parameters to the where clause
			If lstWhere.Count > 0 Then strWhere &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

			' Dim a database connection
			Using cn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Create a command
				Using cmd As New System.Data.SqlClient.SqlCommand(strWhere, cn)
					' Fifteen seconds, half the ADO.NET default of 30. A query that runs longer
					' raises a SqlException, which is wrapped below.
					cmd.CommandTimeout = 15

					' Add the parameters
					cmd.Parameters.AddRange(aspParams)

					' Fill the data table
					Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
						Using dt As New clsDtPIC_Order
							da.Fill(dt)
							' When several rows match, only the first is kept and the rest are
							' discarded.
							If dt.Rows.Count > 0 Then dr = dt.Rows(0)
						End Using
					End Using
				End Using

				' The Using block disposes the connection on every exit path, and this explicit
				' Close is reached only on success.
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As System.Exception
			' The original exception, including SQL errors and timeouts, is kept as
			' InnerException. Callers only ever see ApplicationException from this method.
			Throw New System.ApplicationException("clsDbPIC_Order.GetDataRow: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dr
	End Function

	''' <param name="aspParams">One ore more parameters; first must be the parameter name and second should be
	''' the parameter value.  When assigning a value to a string, use vbNullString instead of
	''' Nothing if you want to search for records with empty strings.  Be sure to leading
	''' '@' in the parameter name.  Example: New SqlParameter("@ID", MyID)</param>
	''' <returns>If a match is found, a clsDrPIC_Order; If not match is found, returns Nothing.</returns>
	''' <exception cref="System.ApplicationException">Thrown when an unexpected error occurs.  The "InnerException"
	''' property contains the original exception.</exception>
	Friend Shared Function GetDataRowLike(ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrPIC_Order

		Const MY_QUERY_WHERE As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
		Dim dr As clsDrPIC_Order = Nothing

		Try

			' Collect the parameters into a list
			Dim lstWhere As New System.Collections.Generic.List(Of String)
			Dim strWhere As String = MY_QUERY_WHERE
			For Each sp As System.Data.SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' Only a String value switches to LIKE, and the caller supplies any wildcards,
				' e.g. "%42%". A string without wildcards still matches exactly, except that LIKE
				' treats characters such as '_' and '[' as patterns. Any other value, including
				' Nothing and DBNull, is compared with '='.
				If TypeOf sp.Value Is String Then
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			' Add the parameters to the where clause
			If lstWhere.Count > 0 Then strWhere &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

			' Dim a database connection
			Using cn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Create a command
				Using cmd As New System.Data.SqlClient.SqlCommand(strWhere, cn)
					cmd.CommandTimeout = 15

					' Add the parameters
					cmd.Parameters.AddRange(aspParams)

					' Fill the data table
					Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
						Using dt As New clsDtPIC_Order
							da.Fill(dt)
							' As in GetDataRow, only the first matching row is returned, so a
							' broad pattern can hide other matches.
							If dt.Rows.Count > 0 Then dr = dt.Rows(0)
						End Using
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbPIC_Order.GetDataRow: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dr
	End Function

	''' <summary>
	''' Returns the PIC_Order record with the matching ID property.
	''' </summary>
	''' <param name="intID">The ID of the record to be returned.</param>
	''' <returns>If a match is found, a clsDrPIC_Order; If not match is found, returns Nothing.</returns>
	''' <exception cref="System.ApplicationException">Thrown when an unexpected error occurs.  The "InnerException"
	''' property contains the original exception.</exception>
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrPIC_Order

		Const MY_QUERY As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] WHERE [ID] = @ID"
		Dim dr As clsDrPIC_Order = Nothing

		Try

			' Dim a database connection
			Using cn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Create a command
				Using cmd As New System.Data.SqlClient.SqlCommand(MY_QUERY, cn)
					cmd.CommandTimeout = 15
					' Add the parameters
					cmd.Parameters.AddWithValue("@ID", intID)

					' Fill the data table
					Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
						Using dt As New clsDtPIC_Order
							da.Fill(dt)
							If dt.Rows.Count > 0 Then dr = dt.Rows(0)
						End Using
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbPIC_Order.GetDataRow: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dr
	End Function

	''' <summary>
	''' Returns all records of PIC_Order as a DataTable
	''' </summary>
	''' <returns>Returns a clsDbPIC_Order.clsDtPIC_Order.</returns>
	''' <exception cref="System.ApplicationException">Thrown when an unexpected error occurs.  The "InnerException"
	''' property contains the original exception.</exception>
	Friend Shared Function GetDataTable() As clsDtPIC_Order

		Const MY_QUERY As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
		Dim dt As clsDtPIC_Order

		Try
			' Dim a database connection
			Using cn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Create a command
				Using cmd As New System.Data.SqlClient.SqlCommand(MY_QUERY, cn)
					cmd.CommandTimeout = 15

					' Fill the data table
					Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
						' The table is created here and handed to the caller, who owns it. If Fill
						' fails, the method throws, so a partly filled table is never returned.
						dt = New clsDtPIC_Order
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns all records of PIC_Order as a DataTable
	''' </summary>
	''' <param name="strOrderBy">ORDER BY clause to sort records</param>
	''' <returns>Returns a clsDbPIC_Order.clsDtPIC_Order.</returns>
	''' <exception cref="System.ApplicationException">Thrown when an unexpected error occurs.  The "InnerException"
	''' property contains the original exception.</exception>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtPIC_Order

		Const MY_QUERY_ORDER As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] ORDER BY "
		Dim dt As clsDtPIC_Order

		Try
			' Dim a database connection
			Using cn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Create a command
				Using cmd As New System.Data.SqlClient.SqlCommand(MY_QUERY_ORDER & strOrderBy, cn)
					cmd.CommandTimeout = 15

					' Fill the data table
					Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
						dt = New clsDtPIC_Order
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns all records of PIC_Order that exactly match the provided parameters as a DataTable.  This
	''' method cannot be used to do LIKE queries with strings. Use the overload that takes a strOrderBy
	''' parameter to sort the results.
	''' </summary>
	''' <param name="aspParams">One ore more parameters; first must be the parameter name and second should be
	''' the parameter value.  When assigning a value to a string, use vbNullString instead of
	''' Nothing if you want to search for records with empty strings.  Be sure to leading
	''' '@' in the parameter name.  Example: New SqlParameter("@ID", MyID)</param>
	''' <returns>Returns a clsDbPIC_Order.clsDtPIC_Order.</returns>
	''' <exception cref="System.ApplicationException">Thrown when an unexpected error occurs.  The "InnerException"
	''' property contains the original exception.</exception>
	Friend Shared Function GetDataTable(ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtPIC_Order

		Const MY_QUERY_WHERE As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
		Dim dt As clsDtPIC_Order

		Try

			' Collect the parameters into a list
			Dim lstWhere As New System.Collections.Generic.List(Of String)
			Dim strWhere As String = MY_QUERY_WHERE
			For Each sp As System.Data.SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			' Add the parameters to the where clause
			If lstWhere.Count > 0 Then strWhere &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

			' Dim a database connection
			Using cn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Create a command
				Using cmd As New System.Data.SqlClient.SqlCommand(strWhere, cn)
					cmd.CommandTimeout = 15

					' Add the parameters
					cmd.Parameters.AddRange(aspParams)

					' Fill the data table
					Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
						dt = New clsDtPIC_Order
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns all records of PIC_Order that exactly match the provided parameters as a DataTable.  
	''' This method cannot be used to do LIKE queries with strings. Use this method if you need
	''' to sort the results.
	''' </summary>
	''' <param name="strOrderBy">ORDER BY clause to sort records</param>
	''' <param name="aspParams">One ore more parameters; first must be the parameter name and second should be
	''' the parameter value.  When assigning a value to a string, use vbNullString instead of
	''' Nothing if you want to search for records with empty strings.  Be sure to leading
	''' '@' in the parameter name.  Example: New SqlParameter("@ID", MyID)</param>
	''' <returns>Returns a clsDbPIC_Order.clsDtPIC_Order.</returns>
	''' <exception cref="System.ApplicationException">Thrown when an unexpected error occurs.  The "InnerException"
	''' property contains the original exception.</exception>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtPIC_Order

		Const MY_QUERY_WHERE As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
		Dim dt As clsDtPIC_Order

		Try

			' Collect the parameters into a list
			Dim lstWhere As New System.Collections.Generic.List(Of String)
			Dim strWhere As String = MY_QUERY_WHERE
			For Each sp As System.Data.SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			' Add the parameters to the where clause
			If lstWhere.Count > 0 Then strWhere &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

			' Add the sort
			strWhere &= " ORDER BY " & strOrderBy

			' Dim a database connection
			Using cn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Create a command
				Using cmd As New System.Data.SqlClient.SqlCommand(strWhere, cn)
					cmd.CommandTimeout = 15

					' Add the parameters
					cmd.Parameters.AddRange(aspParams)

					' Fill the data table
					Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
						dt = New clsDtPIC_Order
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns all records of PIC_Order with matching property values as a DataTable.  This
	''' method does do LIKE queries with strings and should be used rather than calling the
	''' usual GetDataTable() function when performing search tasks.
	''' </summary>
	''' <param name="aspParams">One ore more parameters; first must be the parameter name and second should be
	''' the parameter value.  When assigning a value to a string, use vbNullString instead of
	''' Nothing if you want to search for records with empty strings.  Be sure to leading
	''' '@' in the parameter name.  Example: New SqlParameter("@ID", MyID)</param>
	''' <returns>Returns a clsDbPIC_Order.clsDtPIC_Order.</returns>
	''' <exception cref="System.ApplicationException">Thrown when an unexpected error occurs.  The "InnerException"
	''' property contains the original exception.</exception>
	Friend Shared Function GetDataTableLike(ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtPIC_Order

		Const MY_QUERY_WHERE As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
		Dim dt As clsDtPIC_Order

		Try

			' Collect the parameters into a list
			Dim lstWhere As New System.Collections.Generic.List(Of String)
			Dim strWhere As String = MY_QUERY_WHERE
			For Each sp As System.Data.SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				If TypeOf sp.Value Is String Then
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			' Add the parameters to the where clause
			If lstWhere.Count > 0 Then strWhere &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

			' Dim a database connection
			Using cn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Create a command
				Using cmd As New System.Data.SqlClient.SqlCommand(strWhere, cn)
					cmd.CommandTimeout = 15

					' Add the parameters
					cmd.Parameters.AddRange(aspParams)

					' Fill the data table
					Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
						dt = New clsDtPIC_Order
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns all records of PIC_Order with matching property values as a DataTable.  This
	''' method does do LIKE queries with strings and should be used rather than calling the
	''' usual GetDataTable() function when performing search tasks.
	''' </summary>
	''' <param name="strOrderBy">ORDER BY clause to sort records</param>
	''' <param name="aspParams">One ore more parameters; first must be the parameter name and second should be
	''' the parameter value.  When assigning a value to a string, use vbNullString instead of
	''' Nothing if you want to search for records with empty strings.  Be sure to leading
	''' '@' in the parameter name.  Example: New SqlParameter("@ID", MyID)</param>
	''' <returns>Returns a clsDbPIC_Order.clsDtPIC_Order.</returns>
	''' <exception cref="System.ApplicationException">Thrown when an unexpected error occurs.  The "InnerException"
	''' property contains the original exception.</exception>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtPIC_Order

		Const MY_QUERY_WHERE As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"
		Dim dt As clsDtPIC_Order

		Try

			' Collect the parameters into a list
			Dim lstWhere As New System.Collections.Generic.List(Of String)
			Dim strWhere As String = MY_QUERY_WHERE
			For Each sp As System.Data.SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				If TypeOf sp.Value Is String Then
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			' Add the parameters to the where clause
			If lstWhere.Count > 0 Then strWhere &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

			' Add the sort
			strWhere &= " ORDER BY " & strOrderBy

			' Dim a database connection
			Using cn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Create a command
				Using cmd As New System.Data.SqlClient.SqlCommand(strWhere, cn)
					cmd.CommandTimeout = 15

					' Add the parameters
					cmd.Parameters.AddRange(aspParams)

					' Fill the data table
					Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
						dt = New clsDtPIC_Order
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns the PIC_Order record with the matching ID property.
	''' </summary>
	''' <param name="intID">The ID of the record to be returned.</param>
	''' <returns>Returns a clsDbPIC_Order.clsDtPIC_Order.</returns>
	''' <exception cref="System.ApplicationException">Thrown when an unexpected error occurs.  The "InnerException"
	''' property contains the original exception.</exception>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtPIC_Order

		' When no row has this ID, the result is an empty table rather than Nothing, unlike
		' GetDataRow(intID).
		Const MY_QUERY As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] WHERE [ID] = @ID"
		Dim dt As clsDtPIC_Order

		Try
			' Dim a database connection
			Using cn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Create a command
				Using cmd As New System.Data.SqlClient.SqlCommand(MY_QUERY, cn)
					cmd.CommandTimeout = 15
					' Add the parameters
					cmd.Parameters.AddWithValue("@ID", intID)

					' Fill the data table
					Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
						dt = New clsDtPIC_Order
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns the PIC_Order record with the matching ID property, sorted as specified.
	''' </summary>
	''' <param name="strOrderBy">ORDER BY clause to sort records</param>
	''' <param name="intID">The ID of the record to be returned.</param>
	''' <returns>Returns a clsDbPIC_Order.clsDtPIC_Order.</returns>
	''' <exception cref="System.ApplicationException">Thrown when an unexpected error occurs.  The "InnerException"
	''' property contains the original exception.</exception>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtPIC_Order

		Const MY_QUERY_ORDER As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] WHERE [ID] = @ID ORDER BY "
		Dim dt As clsDtPIC_Order

		Try
			' Dim a database connection
			Using cn As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				' Create a command
				Using cmd As New System.Data.SqlClient.SqlCommand(MY_QUERY_ORDER & strOrderBy, cn)
					cmd.CommandTimeout = 15

					' Add the parameters
					cmd.Parameters.AddWithValue("@ID", intID)

					' Fill the data table
					Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
						dt = New clsDtPIC_Order
						da.Fill(dt)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As System.Exception
			Throw New System.ApplicationException("clsDbPIC_Order.GetDataTable: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

		End Try

		Return dt
	End Function

#End Region

End Class
