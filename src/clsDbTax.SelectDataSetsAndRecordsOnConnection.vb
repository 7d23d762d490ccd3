' Reads rows of the Tax table over a caller-supplied SqlConnection and returns them in a new
' clsDsTax, loaded into its table named Tax. Every method selects the same fixed column list and
' narrows it in one of two ways: by an integer ID bound as @ID, or by SqlParameter objects whose
' names, minus the '@', become the columns of an AND-joined WHERE clause. The Sort variants append
' the caller's ORDER BY text last, and the Like variants compare string-valued parameters with
' LIKE and all others with equality. Each method builds and disposes its own command and adapter
' and shares no state with the others. Any failure except a thread abort reaches the caller as an
' ApplicationException wrapping the original.
Partial Friend NotInheritable Class clsDbTax

#Region "Methods - Shared - Retrieval"

	''' <summary>
	''' Returns every Tax row with no filter, sorted by strOrderBy, which is appended to the SQL
	''' exactly as given. It must therefore be valid ORDER BY text such as "[Code], [ID] DESC"; an
	''' empty string leaves a bare ORDER BY, and the resulting SQL error reaches the caller wrapped
	''' by the general Catch.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection) As clsDsTax

		Try
			' Every method here repeats this column list, so adding or renaming a Tax column means
			' editing each copy of the string, or the overloads will return differently shaped
			' tables.
			Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax] ORDER BY " & strOrderBy

			Using cmdTemp As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				' Fifteen seconds, not the SqlCommand default of 30; a query that runs longer
				' raises a timeout SqlException, which the general Catch wraps.
				cmdTemp.CommandTimeout = 15
				Using adpTemp As New System.Data.SqlClient.SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsTax
					' Fill opens the connection itself when it is closed and closes it again
					' afterwards, but leaves an already open connection open, so callers may pass
					' either state.
					adpTemp.Fill(dsTemp, "Tax")
					' Returning inside the Using blocks still disposes the adapter and the command
					' first; the DataSet itself is not disposed and belongs to the caller.
					Return dsTemp
				End Using
			End Using

		Catch expThreadAbort As System.Threading.ThreadAbortException

			' Rethrown unchanged so that an aborting thread is not reported as a data error by the
			' general Catch below.
			Throw

		Catch expError As System.Exception

			' The original exception is kept as InnerException, so callers can still inspect it,
			' for example a SqlException number; only its Message is copied into the new text.
			Throw New System.ApplicationException( _
			 "clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " _
			 & expError.Message, expError)

		End Try

	End Function

	Friend Shared Function GetDataSet(ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTax

		Try

			' Collects one "[column] = @name" condition per parameter, in the order the parameters
			' were passed, for joining below.
			Dim alFields As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

			'Add the WHERE clause if parameter values are passed
			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

				' The name doubles as the placeholder in the SQL text, so it must begin with '@'.
				' This ApplicationException is thrown inside the Try, so the general Catch wraps
				' it again, and this message becomes the inner one.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException( _
					"Parameter name missing leading '@'. Parameter: " _
					& spParam.ParameterName)
				End If

				' Trim strips '@' from both ends, so "@HQID" gives "[HQID] = @HQID". The parameter
				' name must therefore match a Tax column name, or SQL Server rejects the query
				' with an invalid column error.
				alFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
				& spParam.ParameterName)

			Next

			' Omitting the WHERE keyword when there are no conditions keeps the statement valid;
			' joining a single condition yields just that condition with no " AND ".
			If alFields.Count > 0 Then
				strSQL &= " WHERE " & Microsoft.VisualBasic.Join(alFields.ToArray, " AND ")
			End If

			'Prepare the command
			Using cmdTemp As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				' The same parameter objects are bound to the command, so each placeholder written
				' into the WHERE text has a value, and the values never enter the SQL string
				' itself. If aspParams is passed explicitly as Nothing, the For Each above has
				' already failed with a NullReferenceException, which the Catch wraps.
				cmdTemp.Parameters.AddRange(aspParams)

				'Fill the DataSet
				Using adpTemp As New System.Data.SqlClient.SqlDataAdapter(cmdTemp)

					Dim dsTemp As New clsDsTax
					adpTemp.Fill(dsTemp, "Tax")
					Return dsTemp

				End Using

			End Using

		Catch expThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch expError As System.Exception

			Throw New System.ApplicationException( _
			 "clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " _
			 & expError.Message, expError)

		End Try

	End Function

	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTax

		Try

			Dim alFields As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

			'Add the WHERE clause if parameter values are passed
			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException( _
					"Parameter name missing leading '@'. Parameter: " _
					& spParam.ParameterName)
				End If

				alFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
				& spParam.ParameterName)

			Next

			If alFields.Count > 0 Then
				strSQL &= " WHERE " & Microsoft.VisualBasic.Join(alFields.ToArray, " AND ")
			End If
			' T-SQL requires ORDER BY after WHERE, which is why it is added only after the
			' conditions are joined; with no parameters it follows FROM [Tax] directly.
			strSQL &= " ORDER BY " & strOrderBy

			'Prepare the command
			Using cmdTemp As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)

				'Fill the DataSet
				Using adpTemp As New System.Data.SqlClient.SqlDataAdapter(cmdTemp)

					Dim dsTemp As New clsDsTax
					adpTemp.Fill(dsTemp, "Tax")
					Return dsTemp

				End Using

			End Using

		Catch expThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch expError As System.Exception

			Throw New System.ApplicationException( _
			 "clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " _
			 & expError.Message, expError)

		End Try

	End Function

	Friend Shared Function GetDataSetLike(ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTax

		Try

			Dim alFields As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

			'Add the WHERE clause if parameter values are passed
			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException( _
					"Parameter name missing leading '@'. Parameter: " _
					& spParam.ParameterName)
				End If

				' The test is on the runtime type of Value, not on the parameter's SqlDbType; a
				' Value of Nothing or DBNull is not a String and so falls to the equality branch.
				If TypeOf spParam.Value Is String Then
					alFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " _
					 & spParam.ParameterName)
				Else
					' When ANSI_NULLS is on, an equality test against a DBNull value matches no
					' rows, because NULL = NULL is not true in SQL.
					alFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
					 & spParam.ParameterName)
				End If

			Next

			' Conditions are ANDed, so each extra parameter can only narrow the result.
			If alFields.Count > 0 Then
				strSQL &= " WHERE " & Microsoft.VisualBasic.Join(alFields.ToArray, " AND ")
			End If

			'Prepare the command
			Using cmdTemp As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)

				'Fill the DataSet
				Using adpTemp As New System.Data.SqlClient.SqlDataAdapter(cmdTemp)

					Dim dsTemp As New clsDsTax
					adpTemp.Fill(dsTemp, "Tax")
					Return dsTemp

				End Using

			End Using

		Catch expThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch expError As System.Exception

			Throw New System.ApplicationException( _
			 "clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " _
			 & expError.Message, expError)

		End Try

	End Function

	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTax

		Try

			Dim alFields As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

			'Add the WHERE clause if parameter values are passed
			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException( _
					"Parameter name missing leading '@'. Parameter: " _
					& spParam.ParameterName)
				End If

				' String values use LIKE as in GetDataSetLike, so '%', '_' and '[' inside the
				' value act as pattern characters, not literals.
				If TypeOf spParam.Value Is String Then
					alFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " _
					 & spParam.ParameterName)
				Else
					alFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
					 & spParam.ParameterName)
				End If

			Next

			If alFields.Count > 0 Then
				strSQL &= " WHERE " & Microsoft.VisualBasic.Join(alFields.ToArray, " AND ")
			End If
			' Appended after any WHERE clause, so the statement stays valid whether or not
			' conditions were added.
			strSQL &= " ORDER BY " & strOrderBy

			'Prepare the command
			Using cmdTemp As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)

				'Fill the DataSet
				Using adpTemp As New System.Data.SqlClient.SqlDataAdapter(cmdTemp)

					Dim dsTemp As New clsDsTax
					adpTemp.Fill(dsTemp, "Tax")
					Return dsTemp

				End Using

			End Using

		Catch expThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch expError As System.Exception

			Throw New System.ApplicationException( _
			 "clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " _
			 & expError.Message, expError)

		End Try

	End Function

	''' <summary>
	''' Fetches the rows whose ID equals intID; if no such ID exists, the returned table simply has
	''' zero rows rather than raising an error. A call passing an Integer binds here, because an
	''' Integer cannot be converted to SqlParameter for the ParamArray overload.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal intID As Integer) As clsDsTax

		Try

			Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax] WHERE [ID] = @ID"

			'Prepare the command
			Using cmdTemp As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int to
				' fill the fixed "[ID] = @ID" placeholder.
				cmdTemp.Parameters.AddWithValue("@ID", intID)

				'Fill the DataSet
				Using adpTemp As New System.Data.SqlClient.SqlDataAdapter(cmdTemp)

					Dim dsTemp As New clsDsTax
					adpTemp.Fill(dsTemp, "Tax")
					Return dsTemp

				End Using

			End Using

		Catch expThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch expError As System.Exception

			Throw New System.ApplicationException( _
			 "clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " _
			 & expError.Message, expError)

		End Try

	End Function

	''' <summary>
	''' Filters to one ID like the Integer GetDataSet overload, then appends strOrderBy verbatim, so
	''' the sort applies only to the rows sharing that ID.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal intID As Integer) As clsDsTax

		Try

			' The ORDER BY text starts with a space so that it follows "@ID" as a separate token
			' rather than merging with the placeholder name.
			Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax] WHERE [ID] = @ID" _
			 & " ORDER BY " & strOrderBy

			'Prepare the command
			Using cmdTemp As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)

				'Fill the DataSet
				Using adpTemp As New System.Data.SqlClient.SqlDataAdapter(cmdTemp)

					Dim dsTemp As New clsDsTax
					adpTemp.Fill(dsTemp, "Tax")
					Return dsTemp

				End Using

			End Using

		Catch expThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch expError As System.Exception

			Throw New System.ApplicationException( _
			 "clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " _
			 & expError.Message, expError)

		End Try

	End Function

	''' <summary>
	''' Runs the same ID query as the Integer GetDataSet overload and differs only in the method
	''' name used in the error message. Callers wanting a single record must still read the first
	''' row of the returned table and handle the case where it is empty.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal intID As Integer) As clsDsTax

		Try

			Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax] WHERE [ID] = @ID"

			Using cmdTemp As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)

				Using adpTemp As New System.Data.SqlClient.SqlDataAdapter(cmdTemp)

					Dim dsTemp As New clsDsTax
					adpTemp.Fill(dsTemp, "Tax")
					Return dsTemp

				End Using

			End Using

		Catch expThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch expError As System.Exception

			Throw New System.ApplicationException( _
			 "clsDbTax.GetRecord: Error retrieving data from table ""Tax"": " _
			 & expError.Message, expError)

		End Try

	End Function

	''' <summary>
	''' Builds the same equality-only WHERE clause as the ParamArray GetDataSet overload and returns
	''' every matching row, not just one; passing no parameters returns the whole table.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTax

		Try

			Dim alFields As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

			'Add the WHERE clause if parameter values are passed
			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException( _
					"Parameter name missing leading '@'. Parameter: " _
					& spParam.ParameterName)
				End If

				' As in GetDataSet, each name minus its '@' must be an existing Tax column.
				alFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
				& spParam.ParameterName)

			Next

			If alFields.Count > 0 Then
				strSQL &= " WHERE " & Microsoft.VisualBasic.Join(alFields.ToArray, " AND ")
			End If

			'Prepare the command
			Using cmdTemp As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				' The parameters bound here are the same objects whose names were written into the
				' WHERE text, so placeholders and values line up one for one.
				cmdTemp.Parameters.AddRange(aspParams)

				'Fill the DataSet
				Using adpTemp As New System.Data.SqlClient.SqlDataAdapter(cmdTemp)

					Dim dsTemp As New clsDsTax
					adpTemp.Fill(dsTemp, "Tax")
					Return dsTemp

				End Using

			End Using

		Catch expThreadAbort As System.Threading.ThreadAbortException

			Throw

		Catch expError As System.Exception

			' The message names GetRecord, so failures here can be told apart from those raised by
			' the GetDataSet family.
			Throw New System.ApplicationException( _
			 "clsDbTax.GetRecord: Error retrieving data from table ""Tax"": " _
			 & expError.Message, expError)

		End Try

	End Function

#End Region

End Class
