Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_Profile

	''' <summary>
	''' Reads data from table "DORREZO_Profile" into a clsDtDORREZO_Profile object.
	''' </summary>
	''' <param name="scConnection">The SqlConnection object that is used to access the database.</param>
	''' <param name="aspParams">An array of SqlParameter objects that contain the name and value of fields
	''' where data is to be read from. For each SqlParameter object, the field name is specified by the 
	''' "ParameterName" property, and the value by the "Value" property. The "ParameterName" must start
	''' with a leading "@". Fields are considered to be concatenated together with a logical "AND".
	''' "SqlParameter" is an alias for "System.Data.SqlClient.SqlParameter".</param>
	''' <returns>A clsDrDORREZO_Profile object which contains the first matching record, or null if there is
	''' no match.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
	ParamArray aspParams() As SqlParameter) As clsDrDORREZO_Profile

		' Stays Nothing unless a row matched, which is how the caller tells "not found" from a
		' record.
		Dim aResult As clsDrDORREZO_Profile = Nothing
		Dim aWhere As List(Of String) = New List(Of String)
		Dim strSQL As String
		Dim spCurrent As SqlParameter
		Dim cmdCurrent As SqlCommand
		Dim daCurrent As SqlDataAdapter
		Dim dtCurrent As clsDtDORREZO_Profile

		Try

			' Every method in this class selects this same column list. Fill matches result
			' columns to the columns of clsDtDORREZO_Profile by name, so a column added or renamed
			' here must be changed in all of them to keep the returned tables alike.
			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields]" _
			 & ", [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3]" _
			 & ", [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask]" _
			 & ", [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask]" _
			 & ", [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula]" _
			 & ", [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID]" _
			 & ", [ItemBarcodeFormat], [SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]"

			' Build the WHERE clause by enumerating the different parameters.
			For Each spCurrent In aspParams

				' The check runs inside the outer Try, so this exception reaches the caller
				' wrapped in the ApplicationException below, with its text after the table name.
				' It is raised before any SQL is sent.
				If Not spCurrent.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)

				' The parameter name does double duty. With the '@' trimmed it becomes the
				' bracketed column name, and as written it is the placeholder, so "@CreateMode"
				' yields "[CreateMode] = @CreateMode". Trim removes '@' from both ends, so the
				' rest of the name must match a column of DORREZO_Profile exactly, or SQL Server
				' rejects the query.
				aWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)

			Next

			' With no parameters nothing is appended, so the whole table is read and its first row
			' is returned. With "@Code" and "@ItemTaxID" the result is " WHERE [Code] = @Code AND
			' [ItemTaxID] = @ItemTaxID". There is no ORDER BY, so when several rows match, SQL
			' Server decides which one comes first.
			If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

			cmdCurrent = New SqlCommand(strSQL, scConnection)
			Try
				' 15 seconds instead of the 30-second default. A query that runs longer raises a
				' SqlException, which is wrapped below like any other failure.
				cmdCurrent.CommandTimeout = 15
				' The caller's SqlParameter objects are attached to this command as they are, so
				' none may already belong to another command's parameter collection. Passing the
				' same name twice also makes the query fail, because the placeholder would be
				' declared twice.
				cmdCurrent.Parameters.AddRange(aspParams)
				' Fill opens the connection if it is closed and closes it again afterwards. An
				' already open connection is left open, so scConnection stays with the caller.
				daCurrent = New SqlDataAdapter(cmdCurrent)
				Try

					dtCurrent = New clsDtDORREZO_Profile
					Try

						daCurrent.Fill(dtCurrent)
						' The cast relies on clsDtDORREZO_Profile creating its rows as
						' clsDrDORREZO_Profile. A failed cast is wrapped below as well.
						If dtCurrent.Rows.Count > 0 Then aResult = DirectCast(dtCurrent.Rows(0), clsDrDORREZO_Profile)

					Finally
						If dtCurrent IsNot Nothing Then DirectCast(dtCurrent, System.IDisposable).Dispose()
					End Try

				Finally
					If daCurrent IsNot Nothing Then DirectCast(daCurrent, System.IDisposable).Dispose()
				End Try
			Finally
				If cmdCurrent IsNot Nothing Then DirectCast(cmdCurrent, System.IDisposable).Dispose()
			End Try

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' We must re-throw this exception otherwise bad things will happen.
			Throw
		Catch exCurrent As Exception
			' Every failure, including the missing '@' check, a timeout or a SQL error, reaches
			' the caller as an ApplicationException naming the method and the table. The original
			' exception is kept as InnerException.
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataRow" _
			 & ": Error retrieving data from table ""DORREZO_Profile"": " & exCurrent.Message, exCurrent)
		End Try

		Return aResult

	End Function

	''' <summary>
	''' Reads data from table "DORREZO_Profile" into a clsDtDORREZO_Profile object. Character string parameters
	''' are matched using "Field LIKE Value" and other parameter types use "Field = Value".
	''' </summary>
	''' <param name="scConnection">The SqlConnection object that is used to access the database.</param>
	''' <param name="aspParams">An array of SqlParameter objects that contain the name and value of fields
	''' where data is to be read from. For each SqlParameter object, the field name is specified by the 
	''' "ParameterName" property, and the value by the "Value" property. The "ParameterName" must start
	''' with a leading "@". Fields are considered to be concatenated together with a logical "AND".
	''' "SqlParameter" is an alias for "System.Data.SqlClient.SqlParameter".</param>
	''' <returns>A clsDrDORREZO_Profile object which contains the first matching record, or null if there is
	''' no match.</returns>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
	ParamArray aspParams() As SqlParameter) As clsDrDORREZO_Profile

		Dim aResult As clsDrDORREZO_Profile = Nothing
		Dim aWhere As List(Of String) = New List(Of String)
		Dim strSQL As String
		Dim spCurrent As SqlParameter
		Dim cmdCurrent As SqlCommand
		Dim daCurrent As SqlDataAdapter
		Dim dtCurrent As clsDtDORREZO_Profile

		Try

			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields]" _
			 & ", [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3]" _
			 & ", [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask]" _
			 & ", [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask]" _
			 & ", [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula]" _
			 & ", [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID]" _
			 & ", [ItemBarcodeFormat], [SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]"

			' Build the WHERE clause by enumerating the different parameters.
			For Each spCurrent In aspParams

				If Not spCurrent.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)

				' Only String values get LIKE, so the caller supplies the wildcards. "AB%" matches
				' every value starting with "AB", while a value with no '%' or '_' acts as an
				' exact match. Characters such as '[' are also read as pattern syntax. Values of
				' other types, including DBNull, take the '=' branch below, and under the default
				' ANSI_NULLS ON a comparison with NULL matches no row.
				If TypeOf spCurrent.Value Is String Then
					aWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
				Else
					aWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
				End If

			Next

			' As in GetDataRow, no parameters means the whole table is read and only its first row
			' is returned.
			If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

			cmdCurrent = New SqlCommand(strSQL, scConnection)
			Try
				cmdCurrent.CommandTimeout = 15
				cmdCurrent.Parameters.AddRange(aspParams)
				daCurrent = New SqlDataAdapter(cmdCurrent)
				Try

					dtCurrent = New clsDtDORREZO_Profile
					Try

						daCurrent.Fill(dtCurrent)
						' Only the first match is kept. A LIKE pattern can easily match many rows,
						' and without an ORDER BY the one that comes first is not fixed.
						If dtCurrent.Rows.Count > 0 Then aResult = DirectCast(dtCurrent.Rows(0), clsDrDORREZO_Profile)

					Finally
						If dtCurrent IsNot Nothing Then DirectCast(dtCurrent, System.IDisposable).Dispose()
					End Try

				Finally
					If daCurrent IsNot Nothing Then DirectCast(daCurrent, System.IDisposable).Dispose()
				End Try
			Finally
				If cmdCurrent IsNot Nothing Then DirectCast(cmdCurrent, System.IDisposable).Dispose()
			End Try

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' We must re-throw this exception otherwise bad things will happen.
			Throw
		Catch exCurrent As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataRow" _
			 & ": Error retrieving data from table ""DORREZO_Profile"": " & exCurrent.Message, exCurrent)
		End Try

		Return aResult

	End Function

	''' <summary>
	''' Reads a record from table "DORREZO_Profile" into a clsDrDORREZO_Profile object.
	''' </summary>
	''' <param name="scConnection">The SqlConnection object that is used to access the database.</param>
	''' <param name="intID">The value of the "ID" field that determines the record to be read. (Primary Key.)</param>
	''' <returns>A clsDrDORREZO_Profile object which contains the requested record, or null if it is not found.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer) As clsDrDORREZO_Profile

		Dim aResult As clsDrDORREZO_Profile = Nothing
		Dim strSQL As String
		Dim cmdCurrent As SqlCommand
		Dim daCurrent As SqlDataAdapter
		Dim dtCurrent As clsDtDORREZO_Profile

		Try

			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields]" _
			 & ", [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3]" _
			 & ", [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask]" _
			 & ", [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask]" _
			 & ", [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula]" _
			 & ", [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID]" _
			 & ", [ItemBarcodeFormat], [SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile] WHERE [ID] = @ID"

			cmdCurrent = New SqlCommand(strSQL, scConnection)
			Try
				cmdCurrent.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Integer argument.
				cmdCurrent.Parameters.AddWithValue("@ID", intID)
				daCurrent = New SqlDataAdapter(cmdCurrent)
				Try

					dtCurrent = New clsDtDORREZO_Profile
					Try

						daCurrent.Fill(dtCurrent)
						' If ID is the primary key, as the summary states, at most one row can
						' match, so taking Rows(0) loses nothing.
						If dtCurrent.Rows.Count > 0 Then aResult = DirectCast(dtCurrent.Rows(0), clsDrDORREZO_Profile)

					Finally
						If dtCurrent IsNot Nothing Then DirectCast(dtCurrent, System.IDisposable).Dispose()
					End Try

				Finally
					If daCurrent IsNot Nothing Then DirectCast(daCurrent, System.IDisposable).Dispose()
				End Try
			Finally
				If cmdCurrent IsNot Nothing Then DirectCast(cmdCurrent, System.IDisposable).Dispose()
			End Try

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' We must re-throw this exception otherwise bad things will happen.
			Throw
		Catch exCurrent As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataRow" _
			 & ": Error retrieving data from table ""DORREZO_Profile"": " & exCurrent.Message, exCurrent)
		End Try

		Return aResult

	End Function

	''' <summary>
	''' Reads the entire table into a clsDtDORREZO_Profile object.
	''' </summary>
	''' <param name="scConnection">The SqlConnection object that is used to access the database.</param>
	''' <returns>A clsDtDORREZO_Profile object which contains the entire table. If the table contains no
	''' records then the collection will be empty (and not null).</returns>
	Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtDORREZO_Profile

		Dim aResult As clsDtDORREZO_Profile
		Dim strSQL As String
		Dim cmdCurrent As SqlCommand
		Dim daCurrent As SqlDataAdapter

		Try

			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields]" _
			 & ", [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3]" _
			 & ", [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask]" _
			 & ", [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask]" _
			 & ", [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula]" _
			 & ", [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID]" _
			 & ", [ItemBarcodeFormat], [SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]"

			cmdCurrent = New SqlCommand(strSQL, scConnection)
			Try
				cmdCurrent.CommandTimeout = 15
				daCurrent = New SqlDataAdapter(cmdCurrent)
				Try

					' The table is created before Fill, so no match yields an empty table rather
					' than Nothing. If Fill fails, the exception is wrapped below and no partial
					' table is returned.
					aResult = New clsDtDORREZO_Profile
					daCurrent.Fill(aResult)

				Finally
					If daCurrent IsNot Nothing Then DirectCast(daCurrent, System.IDisposable).Dispose()
				End Try
			Finally
				If cmdCurrent IsNot Nothing Then DirectCast(cmdCurrent, System.IDisposable).Dispose()
			End Try

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' We must re-throw this exception otherwise bad things will happen.
			Throw
		Catch exCurrent As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable" _
			 & ": Error retrieving data from table ""DORREZO_Profile"": " & exCurrent.Message, exCurrent)
		End Try

		Return aResult

	End Function

	''' <summary>
	''' Reads the entire table into a clsDtDORREZO_Profile object, sorted as requested.
	''' </summary>
	''' <param name="strOrderBy">A string containing an ORDER BY list (without the ORDER BY).</param>
	''' <param name="scConnection">The SqlConnection object that is used to access the database.</param>
	''' <returns>A clsDtDORREZO_Profile object which contains the entire table. If the table contains no
	''' records then the collection will be empty (and not null).</returns>
	Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	ByVal scConnection As SqlConnection) As clsDtDORREZO_Profile

		Dim aResult As clsDtDORREZO_Profile
		Dim strSQL As String
		Dim cmdCurrent As SqlCommand
		Dim daCurrent As SqlDataAdapter

		Try

			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields]" _
			 & ", [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3]" _
			 & ", [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask]" _
			 & ", [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask]" _
			 & ", [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula]" _
			 & ", [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID]" _
			 & ", [ItemBarcodeFormat], [SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]" _
			 & " ORDER BY " & strOrderBy

			cmdCurrent = New SqlCommand(strSQL, scConnection)
			Try
				cmdCurrent.CommandTimeout = 15
				daCurrent = New SqlDataAdapter(cmdCurrent)
				Try

					aResult = New clsDtDORREZO_Profile
					daCurrent.Fill(aResult)

				Finally
					If daCurrent IsNot Nothing Then DirectCast(daCurrent, System.IDisposable).Dispose()
				End Try
			Finally
				If cmdCurrent IsNot Nothing Then DirectCast(cmdCurrent, System.IDisposable).Dispose()
			End Try

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' We must re-throw this exception otherwise bad things will happen.
			Throw
		Catch exCurrent As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable" _
			 & ": Error retrieving data from table ""DORREZO_Profile"": " & exCurrent.Message, exCurrent)
		End Try

		Return aResult

	End Function


	''' <summary>
	''' Reads the entire table into a clsDtDORREZO_Profile object. To restrict the records returned,
	''' add SqlParameter objects to the aspParams parameter. Fields are considered to be concatenated
	''' together with a logical "AND". Field names are surrounded with []'s, so they can contain
	''' embedded spaces. "SqlParameter" is an alias for "System.Data.SqlClient.SqlParameter".
	''' </summary>
	''' <param name="scConnection">The SqlConnection object that is used to access the database.</param>
	''' <param name="aspParams">An array of SqlParameter objects that contain the name and value of fields
	''' where data is to be read from. For each SqlParameter object, the field name is specified by the 
	''' "ParameterName" property, and the value by the "Value" property. The "ParameterName" must start
	''' with a leading "@". Fields are considered to be concatenated together with a logical "AND".
	''' "SqlParameter" is an alias for "System.Data.SqlClient.SqlParameter".</param>
	''' <returns>A clsDtDORREZO_Profile object which contains the records meeting the supplied criteria.
	''' If the table contains no records then the collection will be empty (and not null).</returns>
	Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Profile

		Dim aResult As clsDtDORREZO_Profile
		Dim aWhere As List(Of String) = New List(Of String)
		Dim strSQL As String
		Dim spCurrent As SqlParameter
		Dim cmdCurrent As SqlCommand
		Dim daCurrent As SqlDataAdapter

		Try

			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields]" _
			 & ", [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3]" _
			 & ", [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask]" _
			 & ", [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask]" _
			 & ", [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula]" _
			 & ", [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID]" _
			 & ", [ItemBarcodeFormat], [SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]"

			' Build the WHERE clause by enumerating the different parameters.
			For Each spCurrent In aspParams

				If Not spCurrent.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)

				aWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)

			Next

			' With no parameters nothing is appended and every row of DORREZO_Profile is returned, the
			' same as the overload without aspParams.
			If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

			cmdCurrent = New SqlCommand(strSQL, scConnection)
			Try
				cmdCurrent.CommandTimeout = 15
				' As in GetDataRow, the caller's parameter objects join this command's collection,
				' so each one must be free of any other command.
				cmdCurrent.Parameters.AddRange(aspParams)
				daCurrent = New SqlDataAdapter(cmdCurrent)
				Try

					aResult = New clsDtDORREZO_Profile
					daCurrent.Fill(aResult)

				Finally
					If daCurrent IsNot Nothing Then DirectCast(daCurrent, System.IDisposable).Dispose()
				End Try
			Finally
				If cmdCurrent IsNot Nothing Then DirectCast(cmdCurrent, System.IDisposable).Dispose()
			End Try

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' We must re-throw this exception otherwise bad things will happen.
			Throw
		Catch exCurrent As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable" _
			 & ": Error retrieving data from table ""DORREZO_Profile"": " & exCurrent.Message, exCurrent)
		End Try

		Return aResult

	End Function


	''' <summary>
	''' Reads the entire table into a clsDtDORREZO_Profile object. To restrict the records returned,
	''' add SqlParameter objects to the aspParams parameter. Fields are considered to be concatenated
	''' together with a logical "AND". Field names are surrounded with []'s, so they can contain
	''' embedded spaces. "SqlParameter" is an alias for "System.Data.SqlClient.SqlParameter".
	''' </summary>
	''' <param name="strOrderBy">A string containing an ORDER BY list (without the ORDER BY).</param>
	''' <param name="scConnection">The SqlConnection object that is used to access the database.</param>
	''' <param name="aspParams">An array of SqlParameter objects that contain the name and value of fields
	''' where data is to be read from. For each SqlParameter object, the field name is specified by the 
	''' "ParameterName" property, and the value by the "Value" property. The "ParameterName" must start
	''' with a leading "@". Fields are considered to be concatenated together with a logical "AND".
	''' "SqlParameter" is an alias for "System.Data.SqlClient.SqlParameter".</param>
	''' <returns>A clsDtDORREZO_Profile object which contains the records meeting the supplied criteria.
	''' If the table contains no records then the collection will be empty (and not null).</returns>
	Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Profile

		Dim aResult As clsDtDORREZO_Profile
		Dim aWhere As List(Of String) = New List(Of String)
		Dim strSQL As String
		Dim spCurrent As SqlParameter
		Dim cmdCurrent As SqlCommand
		Dim daCurrent As SqlDataAdapter

		Try

			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields]" _
			 & ", [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3]" _
			 & ", [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask]" _
			 & ", [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask]" _
			 & ", [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula]" _
			 & ", [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID]" _
			 & ", [ItemBarcodeFormat], [SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]"

			' Build the WHERE clause by enumerating the different parameters.
			For Each spCurrent In aspParams

				If Not spCurrent.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)

				aWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)

			Next

			If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

			' ORDER BY has to follow the WHERE clause in SQL, so it is appended only after the
			' parameters are joined. An empty strOrderBy fails here too.
			strSQL &= " ORDER BY " & strOrderBy

			cmdCurrent = New SqlCommand(strSQL, scConnection)
			Try
				cmdCurrent.CommandTimeout = 15
				cmdCurrent.Parameters.AddRange(aspParams)
				daCurrent = New SqlDataAdapter(cmdCurrent)
				Try

					aResult = New clsDtDORREZO_Profile
					daCurrent.Fill(aResult)

				Finally
					If daCurrent IsNot Nothing Then DirectCast(daCurrent, System.IDisposable).Dispose()
				End Try
			Finally
				If cmdCurrent IsNot Nothing Then DirectCast(cmdCurrent, System.IDisposable).Dispose()
			End Try

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' We must re-throw this exception otherwise bad things will happen.
			Throw
		Catch exCurrent As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable" _
			 & ": Error retrieving data from table ""DORREZO_Profile"": " & exCurrent.Message, exCurrent)
		End Try

		Return aResult

	End Function

	''' <summary>
	''' Reads the entire table into a clsDtDORREZO_Profile object. To restrict the records returned,
	''' add SqlParameter objects to the aspParams parameter. Character string parameters
	''' are matched using "Field LIKE Value" and other parameter types use "Field = Value".
	''' Field names are surrounded with []'s, so they can contain
	''' embedded spaces. "SqlParameter" is an alias for "System.Data.SqlClient.SqlParameter".
	''' </summary>
	''' <param name="scConnection">The SqlConnection object that is used to access the database.</param>
	''' <param name="aspParams">An array of SqlParameter objects that contain the name and value of fields
	''' where data is to be read from. For each SqlParameter object, the field name is specified by the 
	''' "ParameterName" property, and the value by the "Value" property. The "ParameterName" must start
	''' with a leading "@". Fields are considered to be concatenated together with a logical "AND".
	''' "SqlParameter" is an alias for "System.Data.SqlClient.SqlParameter".</param>
	''' <returns>A clsDtDORREZO_Profile object which contains the records meeting the supplied criteria.
	''' If the table contains no records then the collection will be empty (and not null).</returns>
	Friend Overloads Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Profile

		Dim aResult As clsDtDORREZO_Profile
		Dim aWhere As List(Of String) = New List(Of String)
		Dim strSQL As String
		Dim spCurrent As SqlParameter
		Dim cmdCurrent As SqlCommand
		Dim daCurrent As SqlDataAdapter

		Try

			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields]" _
			 & ", [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3]" _
			 & ", [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask]" _
			 & ", [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask]" _
			 & ", [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula]" _
			 & ", [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID]" _
			 & ", [ItemBarcodeFormat], [SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]"

			' Build the WHERE clause by enumerating the different parameters.
			For Each spCurrent In aspParams

				If Not spCurrent.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)

				If TypeOf spCurrent.Value Is String Then
					aWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
				Else
					aWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
				End If

			Next

			' With no parameters every row is returned. Otherwise string values become LIKE
			' conditions and all others '=' conditions, joined by AND.
			If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

			cmdCurrent = New SqlCommand(strSQL, scConnection)
			Try
				cmdCurrent.CommandTimeout = 15
				cmdCurrent.Parameters.AddRange(aspParams)
				daCurrent = New SqlDataAdapter(cmdCurrent)
				Try

					aResult = New clsDtDORREZO_Profile
					' Created before Fill, so no match gives an empty table and not Nothing.
					daCurrent.Fill(aResult)

				Finally
					If daCurrent IsNot Nothing Then DirectCast(daCurrent, System.IDisposable).Dispose()
				End Try
			Finally
				If cmdCurrent IsNot Nothing Then DirectCast(cmdCurrent, System.IDisposable).Dispose()
			End Try

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' We must re-throw this exception otherwise bad things will happen.
			Throw
		Catch exCurrent As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable" _
			 & ": Error retrieving data from table ""DORREZO_Profile"": " & exCurrent.Message, exCurrent)
		End Try

		Return aResult

	End Function


	''' <summary>
	''' Reads the entire table into a clsDtDORREZO_Profile object. To restrict the records returned,
	''' add SqlParameter objects to the aspParams parameter. Character string parameters
	''' are matched using "Field LIKE Value" and other parameter types use "Field = Value".
	''' Field names are surrounded with []'s, so they can contain
	''' embedded spaces. "SqlParameter" is an alias for "System.Data.SqlClient.SqlParameter".
	''' </summary>
	''' <param name="strOrderBy">A string containing an ORDER BY list (without the ORDER BY).</param>
	''' <param name="scConnection">The SqlConnection object that is used to access the database.</param>
	''' <param name="aspParams">An array of SqlParameter objects that contain the name and value of fields
	''' where data is to be read from. For each SqlParameter object, the field name is specified by the 
	''' "ParameterName" property, and the value by the "Value" property. The "ParameterName" must start
	''' with a leading "@". Fields are considered to be concatenated together with a logical "AND".
	''' "SqlParameter" is an alias for "System.Data.SqlClient.SqlParameter".</param>
	''' <returns>A clsDtDORREZO_Profile object which contains the records meeting the supplied criteria.
	''' If the table contains no records then the collection will be empty (and not null).</returns>
	Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Profile

		Dim aResult As clsDtDORREZO_Profile
		Dim aWhere As List(Of String) = New List(Of String)
		Dim strSQL As String
		Dim spCurrent As SqlParameter
		Dim cmdCurrent As SqlCommand
		Dim daCurrent As SqlDataAdapter

		Try

			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields]" _
			 & ", [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3]" _
			 & ", [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask]" _
			 & ", [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask]" _
			 & ", [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula]" _
			 & ", [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID]" _
			 & ", [ItemBarcodeFormat], [SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]"

			' Build the WHERE clause by enumerating the different parameters.
			For Each spCurrent In aspParams

				If Not spCurrent.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)

				If TypeOf spCurrent.Value Is String Then
					aWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
				Else
					aWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
				End If

			Next

			If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

			' Appended after the WHERE clause as SQL requires; strOrderBy is used exactly as
			' given.
			strSQL &= " ORDER BY " & strOrderBy

			cmdCurrent = New SqlCommand(strSQL, scConnection)
			Try
				cmdCurrent.CommandTimeout = 15
				cmdCurrent.Parameters.AddRange(aspParams)
				daCurrent = New SqlDataAdapter(cmdCurrent)
				Try

					aResult = New clsDtDORREZO_Profile
					daCurrent.Fill(aResult)

				Finally
					If daCurrent IsNot Nothing Then DirectCast(daCurrent, System.IDisposable).Dispose()
				End Try
			Finally
				If cmdCurrent IsNot Nothing Then DirectCast(cmdCurrent, System.IDisposable).Dispose()
			End Try

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' We must re-throw this exception otherwise bad things will happen.
			Throw
		Catch exCurrent As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable" _
			 & ": Error retrieving data from table ""DORREZO_Profile"": " & exCurrent.Message, exCurrent)
		End Try

		Return aResult

	End Function

	''' <summary>
	''' Reads the records of table "DORREZO_Profile" whose "ID" field matches the supplied value
	''' into a clsDtDORREZO_Profile object.
	''' </summary>
	''' <param name="scConnection">The SqlConnection object that is used to access the database.</param>
	''' <param name="intID">The value of the "ID" field that determines the record to be read. (Primary Key.)</param>
	''' <returns>A clsDtDORREZO_Profile object containing all the rows that match the criteria.</returns>
	Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer) As clsDtDORREZO_Profile

		Dim aResult As clsDtDORREZO_Profile
		Dim strSQL As String
		Dim cmdCurrent As SqlCommand
		Dim daCurrent As SqlDataAdapter

		Try

			' This is the same query as the single-record GetDataRow overload, but the result is a
			' table. When ID is unique it holds zero or one row, and it is empty rather than
			' Nothing when ID is not found.
			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields]" _
			 & ", [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3]" _
			 & ", [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask]" _
			 & ", [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask]" _
			 & ", [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula]" _
			 & ", [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID]" _
			 & ", [ItemBarcodeFormat], [SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile] WHERE [ID] = @ID"

			cmdCurrent = New SqlCommand(strSQL, scConnection)
			Try
				cmdCurrent.CommandTimeout = 15
				cmdCurrent.Parameters.AddWithValue("@ID", intID)
				daCurrent = New SqlDataAdapter(cmdCurrent)
				Try

					' Created before Fill, so a missing ID gives an empty table and not Nothing.
					aResult = New clsDtDORREZO_Profile
					daCurrent.Fill(aResult)

				Finally
					If daCurrent IsNot Nothing Then DirectCast(daCurrent, System.IDisposable).Dispose()
				End Try
			Finally
				If cmdCurrent IsNot Nothing Then DirectCast(cmdCurrent, System.IDisposable).Dispose()
			End Try

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' We must re-throw this exception otherwise bad things will happen.
			Throw
		Catch exCurrent As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable" _
			 & ": Error retrieving data from table ""DORREZO_Profile"": " & exCurrent.Message, exCurrent)
		End Try

		Return aResult

	End Function

End Class
