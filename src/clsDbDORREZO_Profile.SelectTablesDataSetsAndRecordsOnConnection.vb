' Reads rows of the DORREZO_Profile table into the typed clsDsDORREZO_Profile dataset or the
' nested clsDtDORREZO_Profile table, over a SqlConnection the caller supplies. Every method builds
' the same SELECT column list, then may add a WHERE clause built from an ID or from SqlParameter
' names, then may append caller-given ORDER BY text, and runs the result through a SqlDataAdapter
' with a 15-second timeout. The methods share no state; each creates and disposes its own command
' and adapter. None of them opens or closes the connection itself, because Fill opens a closed
' connection for the call and leaves an open one open. Failures other than thread aborts reach the
' caller as ApplicationException wrapping the original error.
Option Explicit On
Option Strict On

Imports System
Imports System.Collections.Generic
Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Data.SqlDbType

Partial Friend NotInheritable Class clsDbDORREZO_Profile

#Region " Public Static Methods "

	''' <summary>
	''' Fetches the rows whose ID equals intID, sorted by strOrderBy, into a bare typed DataTable
	''' instead of a dataset, for callers that need only the table. Fill(DataTable) writes straight
	''' into the given table, so no table name is passed here.
	''' </summary>
	Friend Shared Overloads Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer) _
	 As clsDbDORREZO_Profile.clsDtDORREZO_Profile

		Try

			' strOrderBy is appended as raw text after ORDER BY, so it must be a valid column list
			' for DORREZO_Profile, such as "[Code] DESC". An empty string leaves a bare ORDER BY, and
			' the call then fails with ApplicationException.
			Dim strSQL As String = "SELECT [ID], [Code], [Description], " _
			 & "[SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], " _
			 & "[CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " _
			 & "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], " _
			 & "[BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], " _
			 & "[SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], " _
			 & "[FormulaOrder], [CostFormula], [ReplacementCostFormula], " _
			 & "[PriceFormula], [PriceAFormula], [PriceBFormula], " _
			 & "[PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], " _
			 & "[SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]" _
				& " WHERE [ID] = @ID" _
				& " ORDER BY " & strOrderBy

			' The command and adapter are disposed when the method returns, even on error; the
			' caller's connection is only borrowed and is not disposed.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				' CommandTimeout is in seconds. A query running longer than 15 seconds raises
				' SqlException, which the general Catch below wraps.
				scCommand.CommandTimeout = 15

				' AddWithValue infers SqlDbType.Int from the Integer argument, so the ID travels
				' as a typed parameter and is never spliced into the SQL text.
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdaptor As New SqlDataAdapter(scCommand)
					' A fresh table on each call, so separate calls never share rows.
					Dim dtData As New clsDtDORREZO_Profile
					' Fill opens scConnection if it is closed and closes it again afterwards; an
					' already open connection is left open. When no row has that ID the table
					' comes back empty rather than raising an error.
					sdaAdaptor.Fill(dtData)

					Return dtData
				End Using ' sdaAdaptor.
			End Using ' scCommand

		Catch exThreadAbort As Threading.ThreadAbortException
			' Thread aborts are rethrown as they are, ahead of the general Catch, so an abort
			' keeps its own type instead of being wrapped.
			Throw
		Catch exError As Exception
			' Every other failure, including a SqlException from invalid strOrderBy text, surfaces
			' as ApplicationException, with the original exception kept as InnerException so the
			' SQL error details remain available.
			Throw New ApplicationException( _
			 "clsDbDORREZO_Profile.GetDataTable: " _
			 & "Error retrieving data from table ""DORREZO_Profile"": " _
			 & exError.Message, exError)
		End Try

	End Function

	''' <summary>
	''' Returns every row of DORREZO_Profile. There is no ORDER BY, so the row order is whatever the
	''' server chooses.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection) _
	 As clsDsDORREZO_Profile

		Try

			' The column list is the same in every method here. Fill maps result columns to the
			' typed table by name, so the typed table's column names must match these.
			Dim strSQL As String = "SELECT [ID], [Code], [Description], " _
			 & "[SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], " _
			 & "[CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " _
			 & "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], " _
			 & "[BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], " _
			 & "[SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], " _
			 & "[FormulaOrder], [CostFormula], [ReplacementCostFormula], " _
			 & "[PriceFormula], [PriceAFormula], [PriceBFormula], " _
			 & "[PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], " _
			 & "[SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]"

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdaptor As New SqlDataAdapter(scCommand)
					Dim dsData As New clsDsDORREZO_Profile
					' Fill puts the rows into the dataset table named DORREZO_Profile. Without the
					' name it would create a separate table called "Table", and the typed table
					' would stay empty.
					sdaAdaptor.Fill(dsData, "DORREZO_Profile")

					' The dataset is returned before the Using blocks dispose the command and
					' adapter; the filled rows do not depend on either object.
					Return dsData
				End Using ' sdaAdaptor.
			End Using ' scCommand

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' A failed query or a closed, broken connection ends up here and is rethrown as
			' ApplicationException with the cause kept as InnerException.
			Throw New ApplicationException( _
			 "clsDbDORREZO_Profile.GetDataSet: " _
			 & "Error retrieving data from table ""DORREZO_Profile"": " _
			 & exError.Message, exError)
		End Try

	End Function

	''' <summary>
	''' Same as the single-argument GetDataSet but with strOrderBy appended, so the caller sets the
	''' row order. The text is added as raw SQL, so it must be a valid ORDER BY list such as
	''' "[SeqNoInMatrix], [Code]".
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection) _
	 As clsDsDORREZO_Profile

		Try

			Dim strSQL As String = "SELECT [ID], [Code], [Description], " _
			 & "[SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], " _
			 & "[CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " _
			 & "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], " _
			 & "[BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], " _
			 & "[SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], " _
			 & "[FormulaOrder], [CostFormula], [ReplacementCostFormula], " _
			 & "[PriceFormula], [PriceAFormula], [PriceBFormula], " _
			 & "[PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], " _
			 & "[SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]" _
				& " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdaptor As New SqlDataAdapter(scCommand)
					Dim dsData As New clsDsDORREZO_Profile
					' Filling the named table keeps the row sequence the server returns, so the
					' ORDER BY order carries over into the table's rows.
					sdaAdaptor.Fill(dsData, "DORREZO_Profile")

					Return dsData
				End Using ' sdaAdaptor.
			End Using ' scCommand

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Profile.GetDataSet: " _
			 & "Error retrieving data from table ""DORREZO_Profile"": " _
			 & exError.Message, exError)
		End Try

	End Function

	''' <summary>
	''' Filters by equality on one column per SqlParameter, taking each column name from the
	''' parameter's name. With no parameters the SQL gets no WHERE clause and every row is returned,
	''' the same as the single-argument overload.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDsDORREZO_Profile

		Try

			' Holds one "[Column] = @Column" text per parameter, in argument order, until they are
			' joined into the WHERE clause.
			Dim alstConditions As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Code], [Description], " _
			 & "[SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], " _
			 & "[CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " _
			 & "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], " _
			 & "[BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], " _
			 & "[SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], " _
			 & "[FormulaOrder], [CostFormula], [ReplacementCostFormula], " _
			 & "[PriceFormula], [PriceAFormula], [PriceBFormula], " _
			 & "[PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], " _
			 & "[SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]"

			For Each spCol As SqlParameter In aspParams
				' The name is the only link between a parameter and its column, so it must be "@"
				' followed by an exact column name of DORREZO_Profile, e.g. "@Code".
				If Not spCol.ParameterName.StartsWith("@") Then
					' This throw is inside the Try, so the general Catch wraps it again. The
					' caller then sees an ApplicationException whose message starts with the
					' GetDataSet prefix and continues with this text, with this exception as
					' InnerException.
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spCol.ParameterName)
				End If

				' Trim("@"c) strips @ from both ends of the name, so "@CreateMode" becomes the
				' column "[CreateMode]", compared with the parameter "@CreateMode". Only the name
				' enters the SQL text; the value is sent separately.
				alstConditions.Add("[" & spCol.ParameterName.Trim("@"c) _
				 & "] = " & spCol.ParameterName)
			Next

			' Without this check, an empty parameter list would leave a dangling " WHERE " and the
			' statement would fail.
			If alstConditions.Count > 0 Then
				' The conditions are joined with AND, so every one must hold. Example: parameters
				' @Code and @CreateMode give " WHERE [Code] = @Code AND [CreateMode] =
				' @CreateMode".
				strSQL &= " WHERE " & Join(alstConditions.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				' The same SqlParameter objects named in the WHERE text are attached here, so
				' every @name in the SQL has a value. A parameter whose Value is DBNull produces
				' "= NULL", which matches no row under SQL Server's default null comparison.
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdaptor As New SqlDataAdapter(scCommand)
					Dim dsData As New clsDsDORREZO_Profile
					sdaAdaptor.Fill(dsData, "DORREZO_Profile")

					Return dsData
				End Using ' sdaAdaptor.
			End Using ' scCommand

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Profile.GetDataSet: " _
			 & "Error retrieving data from table ""DORREZO_Profile"": " _
			 & exError.Message, exError)
		End Try

	End Function

	''' <summary>
	''' Combines the parameter filter of GetDataSet with a caller-supplied ORDER BY. strOrderBy
	''' comes first in the signature because a ParamArray must be the last parameter.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDsDORREZO_Profile

		Try

			Dim alstConditions As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Code], [Description], " _
			 & "[SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], " _
			 & "[CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " _
			 & "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], " _
			 & "[BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], " _
			 & "[SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], " _
			 & "[FormulaOrder], [CostFormula], [ReplacementCostFormula], " _
			 & "[PriceFormula], [PriceAFormula], [PriceBFormula], " _
			 & "[PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], " _
			 & "[SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]"

			For Each spCol As SqlParameter In aspParams
				If Not spCol.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spCol.ParameterName)
				End If

				alstConditions.Add("[" & spCol.ParameterName.Trim("@"c) _
				 & "] = " & spCol.ParameterName)
			Next

			If alstConditions.Count > 0 Then
				strSQL &= " WHERE " & Join(alstConditions.ToArray, " AND ")
			End If

			' ORDER BY is appended only after the optional WHERE clause, because SQL requires that
			' order. With no parameters the statement ends "FROM [DORREZO_Profile] ORDER BY "
			' followed by strOrderBy.
			strSQL &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdaptor As New SqlDataAdapter(scCommand)
					Dim dsData As New clsDsDORREZO_Profile
					sdaAdaptor.Fill(dsData, "DORREZO_Profile")

					Return dsData
				End Using ' sdaAdaptor.
			End Using ' scCommand

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Profile.GetDataSet: " _
			 & "Error retrieving data from table ""DORREZO_Profile"": " _
			 & exError.Message, exError)
		End Try

	End Function

	Friend Shared Function GetDataSetLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDsDORREZO_Profile

		Try

			Dim alstConditions As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Code], [Description], " _
			 & "[SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], " _
			 & "[CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " _
			 & "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], " _
			 & "[BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], " _
			 & "[SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], " _
			 & "[FormulaOrder], [CostFormula], [ReplacementCostFormula], " _
			 & "[PriceFormula], [PriceAFormula], [PriceBFormula], " _
			 & "[PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], " _
			 & "[SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]"

			For Each spCol As SqlParameter In aspParams
				If Not spCol.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spCol.ParameterName)
				End If

				' The choice depends on the runtime type of Value when the SQL is built. A String
				' gives LIKE, while Nothing, DBNull, numbers and SqlString (a structure, not a
				' String) fall through to "=". A string with no %, _ or [ ] wildcards therefore
				' matches much as equality would.
				If TypeOf spCol.Value Is String Then
					alstConditions.Add("[" & spCol.ParameterName.Trim("@"c) _
					 & "] LIKE " & spCol.ParameterName)
				Else
					alstConditions.Add("[" & spCol.ParameterName.Trim("@"c) _
					 & "] = " & spCol.ParameterName)
				End If
			Next

			' Mixed lists work. For example, @Description = "%RED%" with @CreateMode = 1 gives "
			' WHERE [Description] LIKE @Description AND [CreateMode] = @CreateMode".
			If alstConditions.Count > 0 Then
				strSQL &= " WHERE " & Join(alstConditions.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdaptor As New SqlDataAdapter(scCommand)
					Dim dsData As New clsDsDORREZO_Profile
					sdaAdaptor.Fill(dsData, "DORREZO_Profile")

					Return dsData
				End Using ' sdaAdaptor.
			End Using ' scCommand

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Profile.GetDataSet: " _
			 & "Error retrieving data from table ""DORREZO_Profile"": " _
			 & exError.Message, exError)
		End Try

	End Function

	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDsDORREZO_Profile

		Try

			Dim alstConditions As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Code], [Description], " _
			 & "[SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], " _
			 & "[CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " _
			 & "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], " _
			 & "[BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], " _
			 & "[SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], " _
			 & "[FormulaOrder], [CostFormula], [ReplacementCostFormula], " _
			 & "[PriceFormula], [PriceAFormula], [PriceBFormula], " _
			 & "[PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], " _
			 & "[SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]"

			For Each spCol As SqlParameter In aspParams
				If Not spCol.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spCol.ParameterName)
				End If

				If TypeOf spCol.Value Is String Then
					alstConditions.Add("[" & spCol.ParameterName.Trim("@"c) _
					 & "] LIKE " & spCol.ParameterName)
				Else
					alstConditions.Add("[" & spCol.ParameterName.Trim("@"c) _
					 & "] = " & spCol.ParameterName)
				End If
			Next

			If alstConditions.Count > 0 Then
				strSQL &= " WHERE " & Join(alstConditions.ToArray, " AND ")
			End If

			' Appended after the WHERE clause, so the statement stays valid whether or not any
			' parameters were given.
			strSQL &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdaptor As New SqlDataAdapter(scCommand)
					Dim dsData As New clsDsDORREZO_Profile
					sdaAdaptor.Fill(dsData, "DORREZO_Profile")

					Return dsData
				End Using ' sdaAdaptor.
			End Using ' scCommand

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Profile.GetDataSet: " _
			 & "Error retrieving data from table ""DORREZO_Profile"": " _
			 & exError.Message, exError)
		End Try

	End Function

	''' <summary>
	''' Returns the rows whose ID equals intID in the typed dataset; the table is empty when no row
	''' has that ID. Unlike the GetDataSetSort overload that takes an ID, no ORDER BY is added.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer) _
	 As clsDsDORREZO_Profile

		Try

			Dim strSQL As String = "SELECT [ID], [Code], [Description], " _
			 & "[SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], " _
			 & "[CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " _
			 & "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], " _
			 & "[BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], " _
			 & "[SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], " _
			 & "[FormulaOrder], [CostFormula], [ReplacementCostFormula], " _
			 & "[PriceFormula], [PriceAFormula], [PriceBFormula], " _
			 & "[PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], " _
			 & "[SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]" _
			 & " WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdaptor As New SqlDataAdapter(scCommand)
					Dim dsData As New clsDsDORREZO_Profile
					sdaAdaptor.Fill(dsData, "DORREZO_Profile")

					Return dsData
				End Using ' sdaAdaptor.
			End Using ' scCommand

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Profile.GetDataSet: " _
			 & "Error retrieving data from table ""DORREZO_Profile"": " _
			 & exError.Message, exError)
		End Try

	End Function

	''' <summary>
	''' Dataset counterpart of GetDataTableSort: the same ID filter and sort text, but the rows go
	''' into the DORREZO_Profile table of a new clsDsDORREZO_Profile.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer) _
	 As clsDsDORREZO_Profile

		Try

			Dim strSQL As String = "SELECT [ID], [Code], [Description], " _
			 & "[SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], " _
			 & "[CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " _
			 & "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], " _
			 & "[BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], " _
			 & "[SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], " _
			 & "[FormulaOrder], [CostFormula], [ReplacementCostFormula], " _
			 & "[PriceFormula], [PriceAFormula], [PriceBFormula], " _
			 & "[PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], " _
			 & "[SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]" _
				& " WHERE [ID] = @ID" _
				& " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdaptor As New SqlDataAdapter(scCommand)
					Dim dsData As New clsDsDORREZO_Profile
					sdaAdaptor.Fill(dsData, "DORREZO_Profile")

					Return dsData
				End Using ' sdaAdaptor.
			End Using ' scCommand

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Profile.GetDataSet: " _
			 & "Error retrieving data from table ""DORREZO_Profile"": " _
			 & exError.Message, exError)
		End Try

	End Function

	''' <summary>
	''' Runs the same query as GetDataSet(scConnection, intID) and likewise returns a whole dataset
	''' rather than a single row. Callers read the row from its DORREZO_Profile table and must
	''' handle the case where that table is empty.
	''' </summary>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer) _
	 As clsDsDORREZO_Profile

		Try

			Dim strSQL As String = "SELECT [ID], [Code], [Description], " _
			 & "[SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], " _
			 & "[CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " _
			 & "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], " _
			 & "[BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], " _
			 & "[SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], " _
			 & "[FormulaOrder], [CostFormula], [ReplacementCostFormula], " _
			 & "[PriceFormula], [PriceAFormula], [PriceBFormula], " _
			 & "[PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], " _
			 & "[SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]" _
			 & " WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdaptor As New SqlDataAdapter(scCommand)
					Dim dsData As New clsDsDORREZO_Profile
					sdaAdaptor.Fill(dsData, "DORREZO_Profile")

					Return dsData
				End Using ' sdaAdaptor.
			End Using ' scCommand

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' Only this message prefix differs from the GetDataSet overload with the same query,
			' so logged errors show which of the two was called.
			Throw New ApplicationException( _
			 "clsDbDORREZO_Profile.GetRecord: " _
			 & "Error retrieving data from table ""DORREZO_Profile"": " _
			 & exError.Message, exError)
		End Try

	End Function

	''' <summary>
	''' Uses the same equality filter and result type as GetDataSet with SqlParameters. Nothing here
	''' limits the result to one row, so a filter that matches several rows returns all of them.
	''' </summary>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDsDORREZO_Profile

		Try

			Dim alstConditions As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [Code], [Description], " _
			 & "[SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], " _
			 & "[CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " _
			 & "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], " _
			 & "[BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], " _
			 & "[SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], " _
			 & "[FormulaOrder], [CostFormula], [ReplacementCostFormula], " _
			 & "[PriceFormula], [PriceAFormula], [PriceBFormula], " _
			 & "[PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], " _
			 & "[SupplierTaxRate]" _
			 & " FROM [DORREZO_Profile]"

			For Each spCol As SqlParameter In aspParams
				If Not spCol.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spCol.ParameterName)
				End If

				alstConditions.Add("[" & spCol.ParameterName.Trim("@"c) _
				 & "] = " & spCol.ParameterName)
			Next

			If alstConditions.Count > 0 Then
				strSQL &= " WHERE " & Join(alstConditions.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				' The parameters are attached after the WHERE text is fixed. Their order in the
				' collection does not matter, because SqlClient binds parameters by name.
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdaptor As New SqlDataAdapter(scCommand)
					Dim dsData As New clsDsDORREZO_Profile
					sdaAdaptor.Fill(dsData, "DORREZO_Profile")

					Return dsData
				End Using ' sdaAdaptor.
			End Using ' scCommand

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_Profile.GetRecord: " _
			 & "Error retrieving data from table ""DORREZO_Profile"": " _
			 & exError.Message, exError)
		End Try

	End Function

#End Region ' Public Static Methods.

End Class
