' Reads and writes rows of the RR_AppKey SQL Server table through parameterized ADO.NET commands.
' Insert and Update each come in overloads that either open and close their own connection from
' Settings.RmsConnectionString, run on a connection the caller has already opened, or run on that
' connection inside the caller's transaction. Update also has variants that build their SET list
' from SqlParameter objects the caller supplies. GetDataRow loads the table into a typed
' clsDtRR_AppKey and returns its first row. Each method sets a 15 second command timeout, lets
' ThreadAbortException pass unchanged, and wraps any other failure in an ApplicationException that
' keeps the original as InnerException.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic

Partial Friend NotInheritable Class clsDbRR_AppKey

	''' <summary>
	''' Insert table row.
	''' </summary>
	Friend Shared Sub Insert( _
	 ByVal intID As Integer, _
	 ByVal strCode As String, _
	 ByVal strName As String, _
	 ByVal sngVersion As Single, _
	 ByVal intData1 As Integer, _
	 ByVal intData2 As Integer, _
	 ByVal intData3 As Integer, _
	 ByVal dtKeyDate As Date?, _
	 ByVal dtExpDate As Date?, _
	 ByVal strExtData As String)

		' Each @name placeholder is bound by name below, so the order of the Parameters.Add calls
		' does not matter. Every placeholder still needs a matching parameter, or the server
		' rejects the statement.
		Const strSql As String = "INSERT INTO [RR_AppKey] ([ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData]) VALUES (@ID, @Code, @Name, @Version, @Data1, @Data2, @Data3, @KeyDate, @ExpDate, @ExtData)"

		' Everything inside this block, including a failed Open, is caught below. Any exception
		' other than ThreadAbortException therefore reaches the caller as an ApplicationException.
		Try
			' This overload owns its connection. A new one is opened for each call and disposed by
			' the Using block, so each call runs as its own autocommit statement.
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					' CommandTimeout is in seconds. A statement still running after 15 seconds is
					' cancelled, and the resulting error is wrapped like any other.
					cm.CommandTimeout = 15
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					cm.Parameters.Add("@Version", SqlDbType.Real).Value = sngVersion
					cm.Parameters.Add("@Data1", SqlDbType.Int).Value = intData1
					cm.Parameters.Add("@Data2", SqlDbType.Int).Value = intData2
					cm.Parameters.Add("@Data3", SqlDbType.Int).Value = intData3
					' A Date? with no value is sent as DBNull.Value, so the column gets SQL NULL.
					' A present value is sent as DateTime, whose range starts in 1753, so for
					' example Date.MinValue (year 1) fails when the command runs.
					If Not dtKeyDate.HasValue Then
						cm.Parameters.Add("@KeyDate", SqlDbType.DateTime).Value = DBNull.Value
					Else
						cm.Parameters.Add("@KeyDate", SqlDbType.DateTime).Value = dtKeyDate
					End If
					If Not dtExpDate.HasValue Then
						cm.Parameters.Add("@ExpDate", SqlDbType.DateTime).Value = DBNull.Value
					Else
						cm.Parameters.Add("@ExpDate", SqlDbType.DateTime).Value = dtExpDate
					End If
					' Only Nothing becomes NULL here, and an empty string is stored as an empty
					' string. Code and Name are assigned as given, without this check.
					If strExtData Is Nothing Then
						cm.Parameters.Add("@ExtData", SqlDbType.NVarChar).Value = DBNull.Value
					Else
						cm.Parameters.Add("@ExtData", SqlDbType.NVarChar).Value = strExtData
					End If
					' The affected-row count returned by ExecuteNonQuery is ignored, so success
					' means only that the statement ran without a server error.
					cm.ExecuteNonQuery()
				End Using
				' Leaving the Using block would close and dispose the connection anyway. When an
				' exception occurs, only that disposal runs.
				cn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' Rethrowing keeps a thread abort from being wrapped in ApplicationException, so
			' handlers further up still see the original exception type.
			Throw
		Catch ex As Exception
			' The message is prefixed with the class and method name. The original exception is
			' kept as InnerException, so the server's error details stay reachable.
			Throw New ApplicationException( _
			 "clsDbRR_AppKey.Insert: Error inserting record to table ""RR_AppKey"": " _
			 & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Insert table row.
	''' </summary>
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal strCode As String, _
	 ByVal strName As String, _
	 ByVal sngVersion As Single, _
	 ByVal intData1 As Integer, _
	 ByVal intData2 As Integer, _
	 ByVal intData3 As Integer, _
	 ByVal dtKeyDate As Date?, _
	 ByVal dtExpDate As Date?, _
	 ByVal strExtData As String)

		Const strSql As String = "INSERT INTO [RR_AppKey] ([ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData]) VALUES (@ID, @Code, @Name, @Version, @Data1, @Data2, @Data3, @KeyDate, @ExpDate, @ExtData)"

		Try
			' The caller owns scConnection. It must already be open, because ExecuteNonQuery does
			' not open it, and it is left open afterwards. If the connection has a pending local
			' transaction, SqlClient requires the command to carry it, so use the overload that
			' takes stTransaction instead.
			Using cm As New SqlCommand(strSql, scConnection)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@Version", SqlDbType.Real).Value = sngVersion
				cm.Parameters.Add("@Data1", SqlDbType.Int).Value = intData1
				cm.Parameters.Add("@Data2", SqlDbType.Int).Value = intData2
				cm.Parameters.Add("@Data3", SqlDbType.Int).Value = intData3
				If Not dtKeyDate.HasValue Then
					cm.Parameters.Add("@KeyDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cm.Parameters.Add("@KeyDate", SqlDbType.DateTime).Value = dtKeyDate
				End If
				If Not dtExpDate.HasValue Then
					cm.Parameters.Add("@ExpDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cm.Parameters.Add("@ExpDate", SqlDbType.DateTime).Value = dtExpDate
				End If
				If strExtData Is Nothing Then
					cm.Parameters.Add("@ExtData", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cm.Parameters.Add("@ExtData", SqlDbType.NVarChar).Value = strExtData
				End If
				' A closed or broken connection surfaces here as an InvalidOperationException,
				' which the Catch wraps into ApplicationException.
				cm.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRR_AppKey.Insert: Error inserting record to table ""RR_AppKey"": " _
			 & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Insert table row.
	''' </summary>
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal strCode As String, _
	 ByVal strName As String, _
	 ByVal sngVersion As Single, _
	 ByVal intData1 As Integer, _
	 ByVal intData2 As Integer, _
	 ByVal intData3 As Integer, _
	 ByVal dtKeyDate As Date?, _
	 ByVal dtExpDate As Date?, _
	 ByVal strExtData As String)

		Const strSql As String = "INSERT INTO [RR_AppKey] ([ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData]) VALUES (@ID, @Code, @Name, @Version, @Data1, @Data2, @Data3, @KeyDate, @ExpDate, @ExtData)"

		Try
			' Passing stTransaction enlists the insert in the caller's transaction, which must
			' belong to scConnection. Nothing is committed here: the row persists only if the
			' caller commits, and a rollback removes it.
			Using cm As New SqlCommand(strSql, scConnection, stTransaction)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@Version", SqlDbType.Real).Value = sngVersion
				cm.Parameters.Add("@Data1", SqlDbType.Int).Value = intData1
				cm.Parameters.Add("@Data2", SqlDbType.Int).Value = intData2
				cm.Parameters.Add("@Data3", SqlDbType.Int).Value = intData3
				If Not dtKeyDate.HasValue Then
					cm.Parameters.Add("@KeyDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cm.Parameters.Add("@KeyDate", SqlDbType.DateTime).Value = dtKeyDate
				End If
				If Not dtExpDate.HasValue Then
					cm.Parameters.Add("@ExpDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cm.Parameters.Add("@ExpDate", SqlDbType.DateTime).Value = dtExpDate
				End If
				If strExtData Is Nothing Then
					cm.Parameters.Add("@ExtData", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cm.Parameters.Add("@ExtData", SqlDbType.NVarChar).Value = strExtData
				End If
				cm.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRR_AppKey.Insert: Error inserting record to table ""RR_AppKey"": " _
			 & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Update table row.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal intID As Integer, _
	 ByVal strCode As String, _
	 ByVal strName As String, _
	 ByVal sngVersion As Single, _
	 ByVal intData1 As Integer, _
	 ByVal intData2 As Integer, _
	 ByVal intData3 As Integer, _
	 ByVal dtKeyDate As Date?, _
	 ByVal dtExpDate As Date?, _
	 ByVal strExtData As String)

		' Rows are matched on ID alone and every other column is overwritten, so a caller who
		' wants to keep a value must pass the current one. An ID with no matching row updates
		' nothing and raises no error, because the row count is ignored.
		Const strSql As String = "UPDATE [RR_AppKey] SET [Code] = @Code, [Name] = @Name, [Version] = @Version, [Data1] = @Data1, [Data2] = @Data2, [Data3] = @Data3, [KeyDate] = @KeyDate, [ExpDate] = @ExpDate, [ExtData] = @ExtData WHERE [ID] = @ID"

		Try
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
					cm.Parameters.Add("@Version", SqlDbType.Real).Value = sngVersion
					cm.Parameters.Add("@Data1", SqlDbType.Int).Value = intData1
					cm.Parameters.Add("@Data2", SqlDbType.Int).Value = intData2
					cm.Parameters.Add("@Data3", SqlDbType.Int).Value = intData3
					If Not dtKeyDate.HasValue Then
						cm.Parameters.Add("@KeyDate", SqlDbType.DateTime).Value = DBNull.Value
					Else
						cm.Parameters.Add("@KeyDate", SqlDbType.DateTime).Value = dtKeyDate
					End If
					If Not dtExpDate.HasValue Then
						cm.Parameters.Add("@ExpDate", SqlDbType.DateTime).Value = DBNull.Value
					Else
						cm.Parameters.Add("@ExpDate", SqlDbType.DateTime).Value = dtExpDate
					End If
					' As in Insert, passing Nothing sets ExtData to NULL; it does not leave the
					' stored value untouched.
					If strExtData Is Nothing Then
						cm.Parameters.Add("@ExtData", SqlDbType.NVarChar).Value = DBNull.Value
					Else
						cm.Parameters.Add("@ExtData", SqlDbType.NVarChar).Value = strExtData
					End If
					cm.ExecuteNonQuery()
				End Using
				cn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRR_AppKey.Update: Error updating record in table ""RR_AppKey"": " _
			 & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Update table row.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal intID As Integer, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		' Collects one "[Column] = @Column" fragment per parameter. Because the column name is
		' taken from the parameter name, each name must match an RR_AppKey column.
		Dim lstChanges As New List(Of String)
		Try
			For Each p As SqlParameter In aspParams
				' This exception is thrown inside the Try, so the caller receives it wrapped a
				' second time, with both messages joined in the outer text.
				If Not p.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				' TrimStart removes the leading '@' to form the column name; for example, a
				' parameter named @Version gives [Version] = @Version.
				lstChanges.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
			Next
			' If @Name and @Version are passed, the text becomes UPDATE [RR_AppKey] SET [Name] =
			' @Name, [Version] = @Version WHERE [ID] = @ID, and only those two columns change.
			' With no parameters the SET list is empty, and the server's rejection comes back
			' wrapped. Do not pass a parameter named @ID, since @ID is added separately.
			Dim strSql As String = _
			 "UPDATE [RR_AppKey] SET " & String.Join(", ", lstChanges.ToArray()) & _
			 " WHERE [ID] = @ID"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' AddRange attaches the caller's SqlParameter objects to this command's
					' collection. A parameter can belong to only one collection, so the same
					' objects cannot be reused in a later call. Their type, size and value are
					' used exactly as the caller set them.
					cm.Parameters.AddRange(aspParams)
					cm.ExecuteNonQuery()
				End Using
				cn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRR_AppKey.Update: Error updating record in table ""RR_AppKey"": " _
			 & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Update table row.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal strCode As String, _
	 ByVal strName As String, _
	 ByVal sngVersion As Single, _
	 ByVal intData1 As Integer, _
	 ByVal intData2 As Integer, _
	 ByVal intData3 As Integer, _
	 ByVal dtKeyDate As Date?, _
	 ByVal dtExpDate As Date?, _
	 ByVal strExtData As String)

		Const strSql As String = "UPDATE [RR_AppKey] SET [Code] = @Code, [Name] = @Name, [Version] = @Version, [Data1] = @Data1, [Data2] = @Data2, [Data3] = @Data3, [KeyDate] = @KeyDate, [ExpDate] = @ExpDate, [ExtData] = @ExtData WHERE [ID] = @ID"

		Try
			' The connection is caller-owned, as in the second Insert: it must be open, it is left
			' open, and it must not have a pending transaction.
			Using cm As New SqlCommand(strSql, scConnection)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@Version", SqlDbType.Real).Value = sngVersion
				cm.Parameters.Add("@Data1", SqlDbType.Int).Value = intData1
				cm.Parameters.Add("@Data2", SqlDbType.Int).Value = intData2
				cm.Parameters.Add("@Data3", SqlDbType.Int).Value = intData3
				If Not dtKeyDate.HasValue Then
					cm.Parameters.Add("@KeyDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cm.Parameters.Add("@KeyDate", SqlDbType.DateTime).Value = dtKeyDate
				End If
				If Not dtExpDate.HasValue Then
					cm.Parameters.Add("@ExpDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cm.Parameters.Add("@ExpDate", SqlDbType.DateTime).Value = dtExpDate
				End If
				If strExtData Is Nothing Then
					cm.Parameters.Add("@ExtData", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cm.Parameters.Add("@ExtData", SqlDbType.NVarChar).Value = strExtData
				End If
				cm.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRR_AppKey.Update: Error updating record in table ""RR_AppKey"": " _
			 & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Update table row.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		Dim lstChanges As New List(Of String)
		Try
			' Builds the SET list exactly as the ParamArray Update that opens its own connection
			' does, so the same naming rules apply.
			For Each p As SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				lstChanges.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
			Next
			Dim strSql As String = _
			 "UPDATE [RR_AppKey] SET " & String.Join(", ", lstChanges.ToArray()) & _
			 " WHERE [ID] = @ID"

			' Runs on the caller's open connection without closing it. The parameters become
			' attached to this command, as in the other ParamArray overload.
			Using cm As New SqlCommand(strSql, scConnection)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.AddRange(aspParams)
				cm.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRR_AppKey.Update: Error updating record in table ""RR_AppKey"": " _
			 & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Update table row.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal strCode As String, _
	 ByVal strName As String, _
	 ByVal sngVersion As Single, _
	 ByVal intData1 As Integer, _
	 ByVal intData2 As Integer, _
	 ByVal intData3 As Integer, _
	 ByVal dtKeyDate As Date?, _
	 ByVal dtExpDate As Date?, _
	 ByVal strExtData As String)

		Const strSql As String = "UPDATE [RR_AppKey] SET [Code] = @Code, [Name] = @Name, [Version] = @Version, [Data1] = @Data1, [Data2] = @Data2, [Data3] = @Data3, [KeyDate] = @KeyDate, [ExpDate] = @ExpDate, [ExtData] = @ExtData WHERE [ID] = @ID"

		Try
			' The update joins stTransaction and takes effect only when the caller commits it.
			Using cm As New SqlCommand(strSql, scConnection, stTransaction)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cm.Parameters.Add("@Version", SqlDbType.Real).Value = sngVersion
				cm.Parameters.Add("@Data1", SqlDbType.Int).Value = intData1
				cm.Parameters.Add("@Data2", SqlDbType.Int).Value = intData2
				cm.Parameters.Add("@Data3", SqlDbType.Int).Value = intData3
				If Not dtKeyDate.HasValue Then
					cm.Parameters.Add("@KeyDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cm.Parameters.Add("@KeyDate", SqlDbType.DateTime).Value = dtKeyDate
				End If
				If Not dtExpDate.HasValue Then
					cm.Parameters.Add("@ExpDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cm.Parameters.Add("@ExpDate", SqlDbType.DateTime).Value = dtExpDate
				End If
				If strExtData Is Nothing Then
					cm.Parameters.Add("@ExtData", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cm.Parameters.Add("@ExtData", SqlDbType.NVarChar).Value = strExtData
				End If
				cm.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRR_AppKey.Update: Error updating record in table ""RR_AppKey"": " _
			 & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Update table row.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		' Uses the same SET-list construction as the other ParamArray overloads; only the
		' connection and transaction the command runs on differ.
		Dim lstChanges As New List(Of String)
		Try
			For Each p As SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				lstChanges.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
			Next
			Dim strSql As String = _
			 "UPDATE [RR_AppKey] SET " & String.Join(", ", lstChanges.ToArray()) & _
			 " WHERE [ID] = @ID"

			' The command is bound to the caller's connection and transaction, which must belong
			' together. Nothing is committed here.
			Using cm As New SqlCommand(strSql, scConnection, stTransaction)
				cm.CommandTimeout = 15
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.AddRange(aspParams)
				cm.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRR_AppKey.Update: Error updating record in table ""RR_AppKey"": " _
			 & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Return Data Row.
	''' </summary>
	''' <returns>clsDrRR_AppKey, or Nothing if table is empty.</returns>
	Friend Shared Function GetDataRow() As clsDrRR_AppKey

		' Stays Nothing when the table has no rows, which is the empty result the summary
		' describes.
		Dim dr As clsDrRR_AppKey = Nothing

		' There is no WHERE or ORDER BY, so every row is read. When there is more than one row,
		' the server decides which comes first.
		Const strSql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

		Try
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					Using da As New SqlDataAdapter(cm)
						Using dt As New clsDtRR_AppKey
							' Fill uses the connection that is already open and loads every
							' returned row into the typed table.
							da.Fill(dt)
							' Only the first row is kept. DirectCast relies on the typed table
							' producing clsDrRR_AppKey rows; otherwise the InvalidCastException is
							' wrapped like any other error.
							If dt.Rows.Count > 0 Then _
							 dr = DirectCast(dt.Rows(0), clsDrRR_AppKey)
						End Using
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRR_AppKey.GetDataRow: Error retrieving data from table ""RR_AppKey"": " _
			 & ex.Message, ex)
		End Try
		' This line is reached only when no exception was thrown, so callers must still check for
		' Nothing before reading columns.
		Return dr

	End Function

End Class
