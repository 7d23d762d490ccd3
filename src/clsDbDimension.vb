Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDimension

#Region " Insertion Methods "

	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   Insert into table <c>Dimension</c> without timestamps.
	''' </summary>
	''' <param name="strDimensionName">Value for field <c>DimensionName</c>.</param>
	''' <param name="strDescription">Value for field <c>Description</c>.</param>
	''' <returns>Returns the primary key for the newly inserted record.</returns>
	''' <remarks>
	'''		Insert record and return the resultant Identity value.<br />
	''' </remarks>
	''' -------------------------------------------------------------------------------
	Friend Shared Function Insert(ByVal strDimensionName As String, ByVal strDescription As String) As Integer

		Try

			Dim strSql As String = "INSERT INTO [Dimension] ([DimensionName], [Description]) VALUES (@DimensionName, @Description)"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As SqlCommand = New SqlCommand(strSql, cn)
					' The timeout is in seconds. 15 is half the SqlCommand default of 30, so a
					' blocked command fails sooner.
					cm.CommandTimeout = 15

					' A Nothing string leaves the parameter without a value, and the server
					' reports it as not supplied; DBNull.Value stores NULL instead. No size is
					' given, so SqlClient sizes the NVarChar from the value passed.
					cm.Parameters.Add("@DimensionName", SqlDbType.NVarChar).Value = strDimensionName
					cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

					cm.ExecuteNonQuery()
				End Using

				' @@Identity holds the last identity value made on this connection, so this query
				' has to run on the same open connection as the insert above. On a fresh
				' connection it would come back NULL and CInt would throw.
				Using cm As SqlCommand = New SqlCommand("SELECT @@Identity", cn)
					cm.CommandTimeout = 15
					' ExecuteScalar returns a numeric value that CInt narrows to Integer. A DBNull
					' result, or a value above Integer.MaxValue (2147483647), throws here and is
					' reported through the wrapping catch below.
					Insert = CInt(cm.ExecuteScalar())
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

            ' ThreadAbortException is rethrown unchanged, so an aborting thread is not reported as
            ' an ordinary insert failure wrapped in ApplicationException.
            Throw

        Catch ex As Exception

            ' Every other failure, including connection and SQL errors, is wrapped with the method
            ' and table name, and the original exception is kept as InnerException.
            Throw New ApplicationException("clsDbDimension.Insert: Error inserting record to table ""Dimension"": " & ex.Message, ex)

        End Try

	End Function


	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   Insert into table <c>Dimension</c> without timestamps and with Id.
	''' </summary>
	''' <param name="intId">Value for field <c>Id</c>.</param>
	''' <param name="strDimensionName">Value for field <c>DimensionName</c>.</param>
	''' <param name="strDescription">Value for field <c>Description</c>.</param>
	''' <remarks>
	'''		Insert record without returning the Identity or DBTimeStamp values.<br />
	''' </remarks>
	''' -------------------------------------------------------------------------------
	Friend Shared Sub Insert(ByVal intId As Integer, ByVal strDimensionName As String, ByVal strDescription As String)

		Try

			Dim strSql As String = "INSERT INTO [Dimension] ([Id], [DimensionName], [Description]) VALUES (@Id, @DimensionName, @Description)"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As SqlCommand = New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					' The key comes from the caller, not from the server, and nothing checks it
					' here. A key the server refuses is reported through the wrapping catch.
					cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
					cm.Parameters.Add("@DimensionName", SqlDbType.NVarChar).Value = strDimensionName
					cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

					cm.ExecuteNonQuery()
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbDimension.Insert: Error inserting record to table ""Dimension"": " & ex.Message, ex)

        End Try

	End Sub


	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   Insert into table <c>Dimension</c> without timestamps, using the provided SQL Connection.
	''' </summary>
	''' <param name="scConnection">
	'''   The SqlClient.SqlConnection to be used when connecting to the database.
	''' </param>
	''' <param name="strDimensionName">Value for field <c>DimensionName</c>.</param>
	''' <param name="strDescription">Value for field <c>Description</c>.</param>
	''' <returns>Returns the primary key for the newly inserted record.</returns>
	''' <remarks>
	'''		Insert record and return the resultant Identity value.<br />
	''' </remarks>
	''' -------------------------------------------------------------------------------
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal strDimensionName As String, ByVal strDescription As String) As Integer

		Try

			Dim strSql As String = "INSERT INTO [Dimension] ([DimensionName], [Description]) VALUES (@DimensionName, @Description)"

			' scConnection must be open and must not carry an active local transaction, because
			' this command is not given one. The connection is neither opened nor closed here.
			Using cm As SqlCommand = New SqlCommand(strSql, scConnection)
				cm.CommandTimeout = 15

				cm.Parameters.Add("@DimensionName", SqlDbType.NVarChar).Value = strDimensionName
				cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

				cm.ExecuteNonQuery()
			End Using

			' This reads the identity on the caller's connection for the same reason as above:
			' @@Identity is kept per connection. The connection must already be open, and it stays
			' open on return for the caller to close.
			Using cm As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
				cm.CommandTimeout = 15
				Insert = CInt(cm.ExecuteScalar())
			End Using

		Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbDimension.Insert: Error inserting record to table ""Dimension"": " & ex.Message, ex)

        End Try

	End Function


	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   Insert into table <c>Dimension</c> without timestamps and with Id, using the provided SQL Connection.
	''' </summary>
	''' <param name="scConnection">
	'''   The SqlClient.SqlConnection to be used when connecting to the database.
	''' </param>
	''' <param name="intId">Value for field <c>Id</c>.</param>
	''' <param name="strDimensionName">Value for field <c>DimensionName</c>.</param>
	''' <param name="strDescription">Value for field <c>Description</c>.</param>
	''' <remarks>
	'''		Insert record without returning the Identity or DBTimeStamp values.<br />
	''' </remarks>
	''' -------------------------------------------------------------------------------
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intId As Integer, ByVal strDimensionName As String, ByVal strDescription As String)

		Try

			Dim strSql As String = "INSERT INTO [Dimension] ([Id], [DimensionName], [Description]) VALUES (@Id, @DimensionName, @Description)"

			Using cm As SqlCommand = New SqlCommand(strSql, scConnection)
				cm.CommandTimeout = 15

				cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
				cm.Parameters.Add("@DimensionName", SqlDbType.NVarChar).Value = strDimensionName
				cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

				cm.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbDimension.Insert: Error inserting record to table ""Dimension"": " & ex.Message, ex)

        End Try

	End Sub


	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   Insert into table <c>Dimension</c> without timestamps, using the provided SQL Connection and Transaction.
	''' </summary>
	''' <param name="scConnection">
	'''   The SqlClient.SqlConnection to be used when connecting to the database.
	''' </param>
	''' <param name="stTransaction">
	'''   The SqlClient.SqlTransaction to be used when updating the database.
	''' </param>
	''' <param name="strDimensionName">Value for field <c>DimensionName</c>.</param>
	''' <param name="strDescription">Value for field <c>Description</c>.</param>
	''' <returns>Returns the primary key for the newly inserted record.</returns>
	''' <remarks>
	'''		Insert record and return the resultant Identity value.<br />
	''' </remarks>
	''' -------------------------------------------------------------------------------
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strDimensionName As String, ByVal strDescription As String) As Integer

		Try

			Dim strSql As String = "INSERT INTO [Dimension] ([DimensionName], [Description]) VALUES (@DimensionName, @Description)"

			' stTransaction must belong to scConnection. Nothing is committed or rolled back here,
			' so the row exists only once the caller commits.
			Using cm As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
				cm.CommandTimeout = 15

				cm.Parameters.Add("@DimensionName", SqlDbType.NVarChar).Value = strDimensionName
				cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

				cm.ExecuteNonQuery()
			End Using

			' The transaction is passed again because SqlClient refuses to run a command on a
			' connection with a pending local transaction unless the command is enlisted in it.
			' Read inside the transaction, the identity is that of the row not yet committed.
			Using cm As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				cm.CommandTimeout = 15
				Insert = CInt(cm.ExecuteScalar())
			End Using

		Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbDimension.Insert: Error inserting record to table ""Dimension"": " & ex.Message, ex)

        End Try

	End Function


	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   Insert into table <c>Dimension</c> without timestamps and with Id, using the provided SQL Connection 
	'''   and Transaction.
	''' </summary>
	''' <param name="scConnection">
	'''   The SqlClient.SqlConnection to be used when connecting to the database.
	''' </param>
	''' <param name="stTransaction">
	'''   The SqlClient.SqlTransaction to be used when updating the database.
	''' </param>
	''' <param name="intId">Value for field <c>Id</c>.</param>
	''' <param name="strDimensionName">Value for field <c>DimensionName</c>.</param>
	''' <param name="strDescription">Value for field <c>Description</c>.</param>
	''' <remarks>
	'''		Insert record without returning the Identity or DBTimeStamp values.<br />
	''' </remarks>
	''' -------------------------------------------------------------------------------
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intId As Integer, ByVal strDimensionName As String, ByVal strDescription As String)

		Try

			Dim strSql As String = "INSERT INTO [Dimension] ([Id], [DimensionName], [Description]) VALUES (@Id, @DimensionName, @Description)"

			Using cm As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
				cm.CommandTimeout = 15

				cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
				cm.Parameters.Add("@DimensionName", SqlDbType.NVarChar).Value = strDimensionName
				cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

				cm.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbDimension.Insert: Error inserting record to table ""Dimension"": " & ex.Message, ex)

        End Try

	End Sub

#End Region

#Region " Update Methods "

	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   Update in table <c>Dimension</c> without returning DBTimeStamp.
	''' </summary>
	''' <param name="intId">Value for field <c>Id</c>.</param>
	''' <param name="strDimensionName">Value for field <c>DimensionName</c>.</param>
	''' <param name="strDescription">Value for field <c>Description</c>.</param>
	''' <remarks>
	'''		Updates the database but does not return the updated DBTimeStamp, so a DataRow is not required.<br />
	'''		Use this option when updating tables without DBTimeStamp field.
	''' </remarks>
	''' -------------------------------------------------------------------------------
	Friend Shared Sub Update(ByVal intId As Integer, ByVal strDimensionName As String, ByVal strDescription As String)

		Try

			Dim strSql As String = "UPDATE [Dimension] SET [DimensionName] = @DimensionName, [Description] = @Description WHERE [Id] = @Id"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As SqlCommand = New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
					cm.Parameters.Add("@DimensionName", SqlDbType.NVarChar).Value = strDimensionName
					cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

					' A key that matches no row updates nothing and raises no error, since the
					' affected-row count is not checked.
					cm.ExecuteNonQuery()
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbDimension.Update: Error updating record in table ""Dimension"": " & ex.Message, ex)

        End Try

	End Sub


	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   Update in table <c>Dimension</c> without returning DBTimeStamp.
	''' </summary>
	''' <param name="intId">Value for field <c>Id</c>.</param>
	''' <param name="aspParams">
	'''   Array of SqlClient.SqlParameter objects that define the fields and data for the update. 
	'''   Parameter names must have the same field name preceded with a '@' - for example, fieldname ItemName 
	'''   would be passed in as the 'ItemName' SqlClient.SqlParameter with the value '@ItemName'.
	''' </param>
	''' <remarks>
	'''		Updates the database but does not return the updated DBTimeStamp, so a DataRow is not required.<br />
	'''		Use this option when updating tables without DBTimeStamp field.
	''' </remarks>
	''' -------------------------------------------------------------------------------
	Friend Shared Sub Update(ByVal intId As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Dim lstParams As New List(Of String)

		Try

			Dim strSql As String

			' Every name is checked before a connection is opened, so a bad name fails without a
			' round trip to the server.
			For Each sp As SqlParameter In aspParams
				' This is thrown inside the Try, so the caller gets it wrapped by the general
				' catch, with this text after the "clsDbDimension.Update" prefix.
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' The column name is taken from the parameter name, so "@DimensionName" gives
				' "[DimensionName] = @DimensionName". With @DimensionName and @Description the
				' statement becomes "UPDATE [Dimension] SET [DimensionName] = @DimensionName,
				' [Description] = @Description WHERE [Id] = @Id".
				lstParams.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
			Next sp

			' If aspParams is empty, the SET list is empty too, the server rejects the statement,
			' and the error arrives wrapped as an ApplicationException.
			strSql = "UPDATE [Dimension] SET " & String.Join(", ", lstParams.ToArray()) & " WHERE [Id] = @Id"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As SqlCommand = New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					' "@Id" is added here for the key, so aspParams must not contain a parameter
					' with that name.
					cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
					cm.Parameters.AddRange(aspParams)

					cm.ExecuteNonQuery()
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbDimension.Update: Error updating record in table ""Dimension"": " & ex.Message, ex)

        End Try

	End Sub


	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   Update in table <c>Dimension</c> without returning DBTimeStamp, using 
	'''   the provided SQL Connection.
	''' </summary>
	''' <param name="scConnection">
	'''   The SqlClient.SqlConnection to be used when connecting to the database.
	''' </param>
	''' <param name="intId">Value for field <c>Id</c>.</param>
	''' <param name="strDimensionName">Value for field <c>DimensionName</c>.</param>
	''' <param name="strDescription">Value for field <c>Description</c>.</param>
	''' <remarks>
	'''		Updates the database but does not return the updated DBTimeStamp, so a DataRow is not required.<br />
	'''		Use this option when updating tables without DBTimeStamp field.
	''' </remarks>
	''' -------------------------------------------------------------------------------
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intId As Integer, ByVal strDimensionName As String, ByVal strDescription As String)

		Try

			Dim strSql As String = "UPDATE [Dimension] SET [DimensionName] = @DimensionName, [Description] = @Description WHERE [Id] = @Id"

			Using cm As SqlCommand = New SqlCommand(strSql, scConnection)
				cm.CommandTimeout = 15

				cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
				cm.Parameters.Add("@DimensionName", SqlDbType.NVarChar).Value = strDimensionName
				cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

				cm.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbDimension.Update: Error updating record in table ""Dimension"": " & ex.Message, ex)

        End Try

	End Sub


	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   Update in table <c>Dimension</c> without returning DBTimeStamp, using the 
	'''   provided SQL Connection.
	''' </summary>
	''' <param name="scConnection">
	'''   The SqlClient.SqlConnection to be used when connecting to the database.
	''' </param>
	''' <param name="intId">Value for field <c>Id</c>.</param>
	''' <param name="aspParams">
	'''   Array of SqlClient.SqlParameter objects that define the fields and data for the update. 
	'''   Parameter names must have the same field name preceded with a '@' - for example, fieldname ItemName 
	'''   would be passed in as the 'ItemName' SqlClient.SqlParameter with the value '@ItemName'.
	''' </param>
	''' <remarks>
	'''		Updates the database but does not return the updated DBTimeStamp, so a DataRow is not required.<br />
	'''		Use this option when updating tables without DBTimeStamp field.
	''' </remarks>
	''' -------------------------------------------------------------------------------
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intId As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Dim lstParams As New List(Of String)

		Try

			Dim strSql As String

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				lstParams.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
			Next sp

			strSql = "UPDATE [Dimension] SET " & String.Join(", ", lstParams.ToArray()) & " WHERE [Id] = @Id"

			' The statement has the same shape as the overload that opens its own connection.
			' scConnection must be open and is left open.
			Using cm As SqlCommand = New SqlCommand(strSql, scConnection)
				cm.CommandTimeout = 15

				cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
				cm.Parameters.AddRange(aspParams)

				cm.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbDimension.Update: Error updating record in table ""Dimension"": " & ex.Message, ex)

        End Try

	End Sub


	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   Update in table <c>Dimension</c> without returning DBTimeStamp, using 
	'''   the provided SQL Connection and Transaction.
	''' </summary>
	''' <param name="scConnection">
	'''   The SqlClient.SqlConnection to be used when connecting to the database.
	''' </param>
	''' <param name="stTransaction">
	'''   The SqlClient.SqlTransaction to be used when updating the database.
	''' </param>
	''' <param name="intId">Value for field <c>Id</c>.</param>
	''' <param name="strDimensionName">Value for field <c>DimensionName</c>.</param>
	''' <param name="strDescription">Value for field <c>Description</c>.</param>
	''' <remarks>
	'''		Updates the database but does not return the updated DBTimeStamp, so a DataRow is not required.<br />
	'''		Use this option when updating tables without DBTimeStamp field.
	''' </remarks>
	''' -------------------------------------------------------------------------------
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intId As Integer, ByVal strDimensionName As String, ByVal strDescription As String)

		Try

			Dim strSql As String = "UPDATE [Dimension] SET [DimensionName] = @DimensionName, [Description] = @Description WHERE [Id] = @Id"

			' The update takes effect only when the caller commits stTransaction; a rollback
			' undoes it.
			Using cm As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
				cm.CommandTimeout = 15

				cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
				cm.Parameters.Add("@DimensionName", SqlDbType.NVarChar).Value = strDimensionName
				cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

				cm.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbDimension.Update: Error updating record in table ""Dimension"": " & ex.Message, ex)

        End Try

	End Sub


	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   Update in table <c>Dimension</c> without returning DBTimeStamp, using the 
	'''   provided SQL Connection and Transaction.
	''' </summary>
	''' <param name="scConnection">
	'''   The SqlClient.SqlConnection to be used when connecting to the database.
	''' </param>
	''' <param name="stTransaction">
	'''   The SqlClient.SqlTransaction to be used when updating the database.
	''' </param>
	''' <param name="intId">Value for field <c>Id</c>.</param>
	''' <param name="aspParams">
	'''   Array of SqlClient.SqlParameter objects that define the fields and data for the update. 
	'''   Parameter names must have the same field name preceded with a '@' - for example, fieldname ItemName 
	'''   would be passed in as the 'ItemName' SqlClient.SqlParameter with the value '@ItemName'.
	''' </param>
	''' <remarks>
	'''		Updates the database but does not return the updated DBTimeStamp, so a DataRow is not required.<br />
	'''		Use this option when updating tables without DBTimeStamp field.
	''' </remarks>
	''' -------------------------------------------------------------------------------
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intId As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Dim lstParams As New List(Of String)

		Try

			Dim strSql As String

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				lstParams.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
			Next sp

			strSql = "UPDATE [Dimension] SET " & String.Join(", ", lstParams.ToArray()) & " WHERE [Id] = @Id"

			' The SET list is built as in the overloads without a transaction. The update stays
			' pending until the caller commits or rolls back stTransaction.
			Using cm As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
				cm.CommandTimeout = 15

				cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
				cm.Parameters.AddRange(aspParams)

				cm.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbDimension.Update: Error updating record in table ""Dimension"": " & ex.Message, ex)

        End Try

	End Sub

#End Region

#Region " DataRow & DataTable Query Methods (Standard) "

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''		Returns the first record from table <c>Dimension</c> in a DataRow.<br />
	'''		If no records exist, Nothing is returned.
	''' </summary>
	''' <returns>DataRow of requested data, or Nothing.</returns>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataRow() As clsDrDimension

		Dim drReturn As clsDrDimension = Nothing

		Try

			' There is no WHERE or ORDER BY, so this loads every row of the table and returns
			' whichever one the server delivers first. That is not a fixed record.
			Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As SqlCommand = New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					Using da As New SqlDataAdapter(cm)

						Using dtReturn As New clsDtDimension
							' Fill reads every matching row into memory, although only the first
							' is returned.
							da.Fill(dtReturn)
							If dtReturn.Rows.Count > 0 Then
								' The cast works only when the table produces clsDrDimension rows;
								' any other row type raises InvalidCastException, which is
								' reported through the wrapping catch. The returned row keeps its
								' link to dtReturn after the Using block ends.
								drReturn = CType(dtReturn.Rows(0), clsDrDimension)
							End If
						End Using
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDimension.GetDataRow: Error retrieving data from table ""Dimension"": " & ex.Message, ex)

		End Try

		Return drReturn

	End Function


	''' --------------------------------------------------------------------------------
	''' <summary>
	'''		Returns the matching record from table <c>Dimension</c> in a DataRow.<br />
	'''		If no records match, Nothing is returned.<br />
	'''		If multiple records match, only the first record is loaded and returned.
	''' </summary>
	''' <param name="aspParams">
	'''   Array of SqlClient.SqlParameter objects defining the search criteria. 
	'''   Parameter names must have the same field name preceded with a '@' - for example, fieldname ItemName 
	'''   would be passed in as the 'ItemName' SqlClient.SqlParameter with the value '@ItemName'.
	''' </param>
	''' <returns>DataRow of requested data, or Nothing.</returns>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrDimension

		Dim drReturn As clsDrDimension = Nothing

		Try

			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Trim removes '@' from both ends of the name, so "@Id" becomes "[Id]".
				lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next sp

			If lstWhere.Count > 0 Then
				' Example: @DimensionName and @Description give "WHERE [DimensionName] =
				' @DimensionName AND [Description] = @Description", so every criterion must hold.
				' With no parameters there is no WHERE clause, and the first row of the whole
				' table is returned.
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As SqlCommand = New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cm)

						Using dtReturn As New clsDtDimension
							da.Fill(dtReturn)
							If dtReturn.Rows.Count > 0 Then
								drReturn = CType(dtReturn.Rows(0), clsDrDimension)
							End If
						End Using
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDimension.GetDataRow: Error retrieving data from table ""Dimension"": " & ex.Message, ex)

		End Try

		Return drReturn

	End Function


	''' --------------------------------------------------------------------------------
	''' <summary>
	'''		Returns the matching record from table <c>Dimension</c> in a DataRow.<br />
	'''		If no records match, Nothing is returned.<br />
	'''		If multiple records match, only the first record is loaded and returned.
	''' </summary>
	''' <param name="aspParams">
	'''   Array of SqlClient.SqlParameter objects defining the search criteria. 
	'''   Parameter names must have the same field name preceded with a '@' - for example, fieldname ItemName 
	'''   would be passed in as the 'ItemName' SqlClient.SqlParameter with the value '@ItemName'.
	'''   Any String values are matched with 'LIKE' instead of '='.
	''' </param>
	''' <returns>DataRow of requested data, or Nothing.</returns>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrDimension

		Dim drReturn As clsDrDimension = Nothing

		Try

			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				ElseIf TypeOf sp.Value Is String Then
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					' Numbers and other non-string values keep '='. A DBNull value here matches no
					' rows, because "= NULL" is never true while ANSI_NULLS is on, which is the
					' SqlClient default.
					lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next sp

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cm As SqlCommand = New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					' The parameters are added after the WHERE text is built, and their names must
					' match the ones written into it.
					cm.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cm)

						Using dtReturn As New clsDtDimension
							da.Fill(dtReturn)
							If dtReturn.Rows.Count > 0 Then
								drReturn = CType(dtReturn.Rows(0), clsDrDimension)
							End If
						End Using
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New ApplicationException("clsDbDimension.GetDataRow: Error retrieving data from table ""Dimension"": " & ex.Message, ex)

		End Try

		Return drReturn

	End Function

#End Region

End Class
