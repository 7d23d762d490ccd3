' Reads rows of the Exchange table through SqlClient into the typed dataset clsDsExchange, the
' typed table clsDtExchange, or one typed row clsDrExchange. The parameter-driven methods build a
' WHERE clause from the caller's SqlParameters. Each parameter name without its '@' becomes a
' column name, and the conditions are joined with AND. In the Like methods a String value compares
' with LIKE; otherwise every condition uses =. The Sort methods append an ORDER BY that
' ValidatedOrderBy checks against the fixed column list first. Each query method wraps any failure
' other than ThreadAbortException in an ApplicationException that keeps the original as its inner
' exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbExchange

#Region " SelectAll "

	''' <summary>
	''' Returns DSExchange containing records providing matching field values
	''' </summary>
	Friend Overloads Shared Function GetDataSetLike( _
	 ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsExchange
		' The constant is used only to build the text of the wrapped exception raised in the Catch
		' below.
		Const _SUBNAME As String = "GetDataSet"
		Try

			'Build WHERE clause, if required
			Dim aWhereList As List(Of String) = New List(Of String)
			Dim prm As SqlParameter
			Dim strSQL As String = _
			 "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"
			' Each parameter adds one condition, and the column name is taken from the parameter
			' name. For example, "@Status" becomes "[Status] = @Status". Only the value travels as
			' a parameter; the name itself is spliced into the SQL text.
			For Each prm In aspParams
				' The same name serves as the placeholder in the SQL and as the key when AddRange
				' binds the value, so it must carry the '@' prefix.
				If Not prm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
				End If
				' A String value produces LIKE, so the caller can pass wildcards such as "abc%".
				' Any other type, such as Integer, produces a plain equality test.
				If TypeOf prm.Value Is String Then
					aWhereList.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
				Else
					aWhereList.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
				End If
			Next
			' With no parameters no WHERE is added, and the whole table is returned. Example:
			' @Status=1 and @Comment="x%" give "... WHERE [Status] = @Status AND [Comment] LIKE
			' @Comment".
			If aWhereList.Count > 0 Then
				strSQL &= " WHERE " & Join(aWhereList.ToArray, " AND ")
			End If

			Using cmdDb As SqlCommand = New SqlCommand(strSQL, scConnection)
				' CommandTimeout is in seconds, so a query running longer than 15 seconds fails
				' and is wrapped by the Catch below.
				cmdDb.CommandTimeout = 15
				' AddRange binds the caller's own SqlParameter objects. An SqlParameter can belong
				' to only one SqlParameterCollection at a time.
				cmdDb.Parameters.AddRange(aspParams)
				Using daData As New SqlDataAdapter(cmdDb)

					' Create and fill typed DataTable
					GetDataSetLike = New clsDsExchange
					' Naming the table "Exchange" directs the rows into the dataset's table of
					' that name. Fill opens a closed connection and closes it again afterwards; an
					' already open connection is left open.
					daData.Fill(GetDataSetLike, "Exchange")

				End Using
			End Using
		Catch exc As System.Threading.ThreadAbortException
			' Rethrowing lets a thread abort pass through unwrapped, instead of being caught by
			' the general Catch that follows.
			Throw
		Catch exc As Exception
			' The inner exception keeps the original SqlException or other error, including its
			' stack, for whoever handles this one.
			Throw New ApplicationException( _
			 "clsDbExchange." & _SUBNAME & ": " _
			 & "Error retrieving data from table ""Exchange"": " _
			 & exc.Message, exc _
			 )
		End Try
	End Function


	''' <summary>
	''' Filters exactly as GetDataSetLike does and then orders the rows. strOrderBy comes first so
	''' that the ParamArray can remain the last parameter.
	''' </summary>
	Friend Overloads Shared Function GetDataSetLikeSort( _
	  ByVal strOrderBy As String _
	  , ByVal scConnection As SqlConnection _
	  , ByVal ParamArray aspParams() As SqlParameter _
	  ) As clsDsExchange
		Const _SUBNAME As String = "GetDataSet"
		Try

			'Build WHERE clause, if required
			Dim aWhereList As List(Of String) = New List(Of String)
			Dim prm As SqlParameter
			Dim strSQL As String = _
			 "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"
			For Each prm In aspParams
				If Not prm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
				End If
				If TypeOf prm.Value Is String Then
					aWhereList.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
				Else
					aWhereList.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
				End If
			Next
			If aWhereList.Count > 0 Then
				strSQL &= " WHERE " & Join(aWhereList.ToArray, " AND ")
			End If
			' ORDER BY must follow the WHERE clause. An empty strOrderBy fails validation, so
			' every call to this method needs a sort clause. A rejected clause surfaces as the
			' wrapped ApplicationException.
			strSQL &= " ORDER BY " & ValidatedOrderBy(strOrderBy)

			Using cmdDb As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdDb.CommandTimeout = 15
				cmdDb.Parameters.AddRange(aspParams)
				Using daData As New SqlDataAdapter(cmdDb)

					' Create and fill typed DataTable
					GetDataSetLikeSort = New clsDsExchange
					daData.Fill(GetDataSetLikeSort, "Exchange")

				End Using
			End Using
		Catch exc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbExchange." & _SUBNAME & ": " _
			 & "Error retrieving data from table ""Exchange"": " _
			 & exc.Message, exc _
			 )
		End Try
	End Function

	''' <summary>
	''' Returns DSExchange containing the requested record
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection _
	  , ByVal intID As Integer _
	 ) As clsDsExchange
		Const _SUBNAME As String = "GetDataSet"
		Try

			' Returns a dataset even when no row has the ID; in that case its Exchange table is
			' simply empty.
			Dim strSQL As String = _
			 "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange] WHERE [ID] = @ID"

			Using cmdDb As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdDb.CommandTimeout = 15
				cmdDb.Parameters.AddWithValue("@ID", intID)
				Using daData As New SqlDataAdapter(cmdDb)

					' Create and fill typed DataTable
					GetDataSet = New clsDsExchange
					daData.Fill(GetDataSet, "Exchange")

				End Using
			End Using
		Catch exc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbExchange." & _SUBNAME & ": " _
			 & "Error retrieving data from table ""Exchange"": " _
			 & exc.Message, exc _
			 )
		End Try
	End Function

	''' <summary>
	''' Same as GetDataSet, but with the rows for the ID returned in the order given by strOrderBy.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String _
	  , ByVal scConnection As SqlConnection _
	  , ByVal intID As Integer _
	 ) As clsDsExchange
		Const _SUBNAME As String = "GetDataSet"
		Try

			' The validated sort text is concatenated into the SQL, while the ID is still passed
			' as a parameter.
			Dim strSQL As String = _
			 "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange] WHERE [ID] = @ID ORDER BY " & ValidatedOrderBy(strOrderBy)

			Using cmdDb As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdDb.CommandTimeout = 15
				cmdDb.Parameters.AddWithValue("@ID", intID)
				Using daData As New SqlDataAdapter(cmdDb)

					' Create and fill typed DataTable
					GetDataSetSort = New clsDsExchange
					daData.Fill(GetDataSetSort, "Exchange")

				End Using
			End Using
		Catch exc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbExchange." & _SUBNAME & ": " _
			 & "Error retrieving data from table ""Exchange"": " _
			 & exc.Message, exc _
			 )
		End Try
	End Function

#End Region

#Region " SelectSingleRow - WithParams "

	''' <summary>
	''' Returns DsExchange containing requested record
	''' </summary>
	Friend Overloads Shared Function GetRecord( _
			 ByVal scConnection As SqlConnection _
			, ByVal intID As Integer _
			) As clsDsExchange
		Const _SUBNAME As String = "GetRecord"
		Try

			' Runs the same query as GetDataSet(scConnection, intID) and returns the same kind of
			' dataset.
			Dim strSQL As String = _
			 "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange] WHERE [ID] = @ID"

			Using cmdDb As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdDb.CommandTimeout = 15
				cmdDb.Parameters.AddWithValue("@ID", intID)
				Using daData As New SqlDataAdapter(cmdDb)

					' Create and fill typed DataTable
					GetRecord = New clsDsExchange
					daData.Fill(GetRecord, "Exchange")

				End Using
			End Using
		Catch exc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbExchange." & _SUBNAME & ": " _
			 & "Error retrieving data from table ""Exchange"": " _
			 & exc.Message, exc _
			 )
		End Try
	End Function


	''' <summary>
	''' Returns DsExchange containing requested record
	''' </summary>
	Friend Overloads Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsExchange
		Const _SUBNAME As String = "GetRecord"
		Try

			'Build WHERE clause, if required
			Dim aWhereList As List(Of String) = New List(Of String)
			Dim prm As SqlParameter
			Dim strSQL As String = _
			 "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"
			For Each prm In aspParams
				If Not prm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
				End If
				' Unlike the Like methods, every condition here uses =, including String values. A
				' String value therefore matches only exact text, and wildcards are treated as
				' literal characters.
				aWhereList.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
			Next
			If aWhereList.Count > 0 Then
				strSQL &= " WHERE " & Join(aWhereList.ToArray, " AND ")
			End If

			Using cmdDb As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdDb.CommandTimeout = 15
				cmdDb.Parameters.AddRange(aspParams)
				Using daData As New SqlDataAdapter(cmdDb)

					' Create and fill typed DataTable
					GetRecord = New clsDsExchange
					daData.Fill(GetRecord, "Exchange")

				End Using
			End Using
		Catch exc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbExchange." & _SUBNAME & ": " _
			 & "Error retrieving data from table ""Exchange"": " _
			 & exc.Message, exc _
			 )
		End Try
	End Function

	''' <summary>
	''' Returns DsExchange containing requested record
	''' </summary>
	Friend Overloads Shared Function GetRecordLike( _
	 ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsExchange
		Const _SUBNAME As String = "GetRecord"
		Try

			'Build WHERE clause, if required
			Dim aWhereList As List(Of String) = New List(Of String)
			Dim prm As SqlParameter
			Dim strSQL As String = _
			 "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"
			For Each prm In aspParams
				If Not prm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
				End If
				' This is the same LIKE-or-equality choice used by GetDataSetLike, so a String
				' value such as "A%" matches by pattern.
				If TypeOf prm.Value Is String Then
					aWhereList.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
				Else
					aWhereList.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
				End If
			Next
			If aWhereList.Count > 0 Then
				strSQL &= " WHERE " & Join(aWhereList.ToArray, " AND ")
			End If

			Using cmdDb As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdDb.CommandTimeout = 15
				cmdDb.Parameters.AddRange(aspParams)
				Using daData As New SqlDataAdapter(cmdDb)

					' Create and fill typed DataTable
					GetRecordLike = New clsDsExchange
					daData.Fill(GetRecordLike, "Exchange")

				End Using
			End Using
		Catch exc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbExchange." & _SUBNAME & ": " _
			 & "Error retrieving data from table ""Exchange"": " _
			 & exc.Message, exc _
			 )
		End Try
	End Function

	''' <summary>
	''' Returns DRExchange containing requested record
	''' </summary>
	Friend Overloads Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection _
	 , ByVal stTransaction As SqlTransaction _
	 ) As clsDbExchange.clsDrExchange
		Const _SUBNAME As String = "GetDataRow"
		Dim drResult As clsDbExchange.clsDrExchange = Nothing
		Try

			' No WHERE clause and no ORDER BY are used, so the returned row is whichever row SQL
			' Server delivers first.
			Dim strSQL As String = _
			 "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

			' The transaction, which may be Nothing, is attached to the command. SqlClient
			' requires this when the connection has a pending local transaction.
			Using cmdDb As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdDb.CommandTimeout = 15
				Using daData As New SqlDataAdapter(cmdDb)

					' Create and fill typed DataTable
					Using dtExchange As New clsDbExchange.clsDtExchange
						' Filling the typed table directly, rather than a dataset, gives rows that
						' can be cast to clsDrExchange.
						daData.Fill(dtExchange)

						' Return first record as DataRow
						If dtExchange.Rows.Count > 0 Then
							' Only the first row is kept and the rest are discarded. The returned
							' row still belongs to dtExchange.
							drResult = CType(dtExchange.Rows(0), clsDbExchange.clsDrExchange)
						End If
					End Using

				End Using
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbExchange." & _SUBNAME & ": " _
			 & "Error retrieving data from table ""Exchange"": " _
			 & exc.Message, exc _
			 )
		End Try
		' drResult is still Nothing when the query returned no rows, so callers must test for
		' Nothing before using it.
		Return drResult
	End Function

	''' <summary>
	''' Returns DRExchange containing requested record
	''' </summary>
	Friend Overloads Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection _
	 , ByVal stTransaction As SqlTransaction _
	 , ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDbExchange.clsDrExchange
		Const _SUBNAME As String = "GetDataRow"
		Dim drResult As clsDbExchange.clsDrExchange = Nothing
		Try

			'Build WHERE clause, if required
			Dim aWhereList As List(Of String) = New List(Of String)
			Dim prm As SqlParameter
			Dim strSQL As String = _
			 "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"
			For Each prm In aspParams
				If Not prm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
				End If
				' Plain equality for every value, as in the parameter overload of GetRecord.
				aWhereList.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
			Next
			If aWhereList.Count > 0 Then
				' With no parameters, this overload behaves like the one above and returns the
				' first row of the whole table.
				strSQL &= " WHERE " & Join(aWhereList.ToArray, " AND ")
			End If

			Using cmdDb As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdDb.CommandTimeout = 15
				cmdDb.Parameters.AddRange(aspParams)
				Using daData As New SqlDataAdapter(cmdDb)

					' Create and fill typed DataTable
					Using dtExchange As New clsDbExchange.clsDtExchange
						daData.Fill(dtExchange)

						' Return first record as DataRow
						If dtExchange.Rows.Count > 0 Then
							drResult = CType(dtExchange.Rows(0), clsDbExchange.clsDrExchange)
						End If
					End Using

				End Using
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbExchange." & _SUBNAME & ": " _
			 & "Error retrieving data from table ""Exchange"": " _
			 & exc.Message, exc _
			 )
		End Try
		Return drResult
	End Function

	''' <summary>
	''' Returns DRExchange containing requested record
	''' </summary>
	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlConnection _
	 , ByVal stTransaction As SqlTransaction _
	 , ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDbExchange.clsDrExchange
		Const _SUBNAME As String = "GetDataRow"
		Dim drResult As clsDbExchange.clsDrExchange = Nothing
		Try

			'Build WHERE clause, if required
			Dim aWhereList As List(Of String) = New List(Of String)
			Dim prm As SqlParameter
			Dim strSQL As String = _
			 "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"
			For Each prm In aspParams
				If Not prm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
				End If
				' A String value compares with LIKE here. Because only the first match is
				' returned, a broad pattern such as "%" yields an arbitrary matching row.
				If TypeOf prm.Value Is String Then
					aWhereList.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
				Else
					aWhereList.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
				End If
			Next
			If aWhereList.Count > 0 Then
				strSQL &= " WHERE " & Join(aWhereList.ToArray, " AND ")
			End If

			Using cmdDb As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdDb.CommandTimeout = 15
				cmdDb.Parameters.AddRange(aspParams)
				Using daData As New SqlDataAdapter(cmdDb)

					' Create and fill typed DataTable
					Using dtExchange As New clsDbExchange.clsDtExchange
						daData.Fill(dtExchange)

						' Return first record as DataRow
						If dtExchange.Rows.Count > 0 Then
							' The cast succeeds because clsDtExchange is the typed table, so its
							' rows are clsDrExchange instances.
							drResult = CType(dtExchange.Rows(0), clsDbExchange.clsDrExchange)
						End If
					End Using

				End Using
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbExchange." & _SUBNAME & ": " _
			 & "Error retrieving data from table ""Exchange"": " _
			 & exc.Message, exc _
			 )
		End Try
		Return drResult
	End Function

	''' <summary>
	''' Returns DRExchange containing requested record
	''' </summary>
	Friend Overloads Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection _
	 , ByVal stTransaction As SqlTransaction _
	 , ByVal intID As Integer _
	 ) As clsDbExchange.clsDrExchange
		Const _SUBNAME As String = "GetDataRow"
		Dim drResult As clsDbExchange.clsDrExchange = Nothing
		Try

			Dim strSQL As String = _
			 "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange] WHERE [ID] = @ID"

			Using cmdDb As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdDb.CommandTimeout = 15
				' AddWithValue infers the Int type from the Integer argument.
				cmdDb.Parameters.AddWithValue("@ID", intID)
				Using daData As New SqlDataAdapter(cmdDb)

					' Create and fill typed DataTable
					Using dtExchange As New clsDbExchange.clsDtExchange
						daData.Fill(dtExchange)

						' Return first record as DataRow
						If dtExchange.Rows.Count > 0 Then
							' If the ID matches no row, the method returns Nothing rather than
							' throwing.
							drResult = CType(dtExchange.Rows(0), clsDbExchange.clsDrExchange)
						End If
					End Using

				End Using
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbExchange." & _SUBNAME & ": " _
			 & "Error retrieving data from table ""Exchange"": " _
			 & exc.Message, exc _
			 )
		End Try
		Return drResult
	End Function

#End Region

#Region " SelectAll DataTable "

	''' <summary>
	''' Returns DTExchange containing all records
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection _
	 , ByVal stTransaction As SqlTransaction _
	 ) As clsDbExchange.clsDtExchange
		Const _SUBNAME As String = "GetDataTable"
		Dim dtResult As clsDbExchange.clsDtExchange
		Try

			Dim strSQL As String = _
			 "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

			Using cmdDb As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdDb.CommandTimeout = 15
				Using daData As New SqlDataAdapter(cmdDb)

					' Create and fill typed DataTable
					dtResult = New clsDbExchange.clsDtExchange
					daData.Fill(dtResult)

				End Using
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbExchange." & _SUBNAME & ": " _
			 & "Error retrieving data from table ""Exchange"": " _
			 & exc.Message, exc _
			 )
		End Try
		' Returns every row of the table, in no guaranteed order; use GetDataTableSort when the
		' order matters.
		Return dtResult
	End Function

	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String _
	 , ByVal scConnection As SqlConnection _
	 , ByVal stTransaction As SqlTransaction _
	 ) As clsDbExchange.clsDtExchange
		Const _SUBNAME As String = "GetDataTable"
		Dim dtResult As clsDbExchange.clsDtExchange
		Try

			' ORDER BY is appended to the unfiltered query, so the whole table is read in the
			' validated order.
			Dim strSQL As String = _
			 "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange] ORDER BY " & ValidatedOrderBy(strOrderBy)

			Using cmdDb As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdDb.CommandTimeout = 15
				Using daData As New SqlDataAdapter(cmdDb)

					' Create and fill typed DataTable
					dtResult = New clsDbExchange.clsDtExchange
					daData.Fill(dtResult)

				End Using
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbExchange." & _SUBNAME & ": " _
			 & "Error retrieving data from table ""Exchange"": " _
			 & exc.Message, exc _
			 )
		End Try
		Return dtResult
	End Function

#End Region

#Region " Sort validation "

	''' <summary>
	''' Returns the sort clause if it only names columns of the table, each optionally followed by ASC or DESC
	''' </summary>
	Private Shared Function ValidatedOrderBy(ByVal strOrderBy As String) As String
		' The allowed names are exactly the columns that the queries in this class select.
		Dim astrColumns() As String = {"ID", "DBTimeStamp", "DateCreated", "LastUpdated", "ProcessorCode", "Data", "Status", "Comment"}
		' Each comma-separated item is one sort key, and every item must pass on its own.
		For Each strItem As String In Split(strOrderBy, ",")
			' Splitting on spaces and dropping empty entries means "Status   DESC" still yields
			' two words. Other whitespace, such as a tab, is not treated as a separator.
			Dim astrWords() As String = strItem.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
			Dim blnValid As Boolean = False
			' A key must be a column alone or a column plus a direction. "Status DESC X" has three
			' words and fails, and an empty item has none and fails.
			If astrWords.Length = 1 OrElse astrWords.Length = 2 Then
				' Surrounding brackets are stripped and the comparison ignores case, so "[status]"
				' matches the column Status.
				Dim strColumn As String = astrWords(0).Trim("["c, "]"c)
				For Each strKnown As String In astrColumns
					If String.Equals(strKnown, strColumn, StringComparison.OrdinalIgnoreCase) Then
						blnValid = True
						Exit For
					End If
				Next
				' The second word may only be ASC or DESC, compared without regard to case.
				If blnValid AndAlso astrWords.Length = 2 Then
					blnValid = String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) _
					 OrElse String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)
				End If
			End If
			' One bad item rejects the whole clause. A trailing comma, as in "ID,", leaves an
			' empty item and throws.
			If Not blnValid Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
		Next
		' The input is returned unchanged, keeping its brackets and case. Example: "DateCreated
		' DESC, [ID]" splits into "DateCreated DESC" (known column, DESC) and "[ID]" (ID after
		' trimming), so the original text is returned.
		Return strOrderBy
	End Function

#End Region


End Class
