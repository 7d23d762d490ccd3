' Reads rows from the SignatureCapture table over a connection the caller supplies, and returns
' them as one typed row, a typed table or a typed data set. Every query selects the same fixed
' column list. Filters are built from SqlParameter names, each turned into a bracketed column
' comparison and joined with AND. Sort text goes through CheckOrderBy before it is appended. Every
' method rethrows ThreadAbortException unchanged and wraps any other failure in an
' ApplicationException that keeps the original as its inner exception, while SqlDataAdapter.Fill
' opens a closed connection for the call and closes it again.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Threading


Partial Friend NotInheritable Class clsDbSignatureCapture

	''' <summary>
	''' Whitelist for sort columns, matched ignoring case and surrounding brackets; a column added
	''' to the SELECT lists below can only be sorted on once it is also listed here.
	''' </summary>
	Private Shared ReadOnly astrOrderByColumns As String() = {"ID", "StoreID", "TenderEntryID", "ScaleWidth", "ScaleHeight", "Signature", "DBTimeStamp"}

	''' <summary>
	''' Validates sort text and returns it unchanged, or throws. Each comma-separated item must hold
	''' one or two words: a listed column, optionally followed by ASC or DESC in any case. For
	''' example, "storeid desc, [ID]" passes. "Signature DESC NULLS" fails because it has three
	''' words. Null, empty or a trailing comma such as "ID," fails because an item with zero words
	''' is produced.
	''' </summary>
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		
		For Each strItem As String In If(strOrderBy, "").Split(","c)
			' Splitting on a Nothing separator array splits on whitespace, and RemoveEmptyEntries
			' drops runs of spaces or tabs, so "ID   DESC" still yields two words.
			Dim astrWords() As String = strItem.Split(CType(Nothing, Char()), StringSplitOptions.RemoveEmptyEntries)
			' Trim removes every leading and trailing bracket, so "[ID]" and "ID" both match the
			' whitelist entry.
			If (astrWords.Length = 0 OrElse astrWords.Length > 2 _
				OrElse Not astrOrderByColumns.Contains(astrWords(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase) _
				OrElse (astrWords.Length = 2 AndAlso Not {"ASC", "DESC"}.Contains(astrWords(1).ToUpperInvariant))) Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If
		Next
		
		' The caller's original string, with its own spacing and brackets, is what gets
		' concatenated into the SQL, not a rebuilt form.
		Return strOrderBy
		
	End Function

	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrSignatureCapture
		
		Dim drSignatureCapture As clsDrSignatureCapture = Nothing
		
		Try
			
			Dim astrClauses As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			
			For Each spParam As SqlParameter In aspParams
				' The name serves both as the SQL placeholder and, once its '@' is trimmed, as the
				' column name, so the prefix is required. Trim strips every leading and trailing
				' '@', so "@@ID" also maps to [ID].
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				
				astrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			
			If (astrClauses.Count > 0) Then
				' Clauses are combined with AND, so a row must satisfy every parameter given.
				strSQL &= " WHERE " & String.Join(" AND ", astrClauses.ToArray)
			End If
			
			Using cmSELECT As New SqlCommand(strSQL, scConnection)
				' Time limit in seconds; a slower query raises a SqlException that the general
				' handler wraps.
				cmSELECT.CommandTimeout = 15
				' The caller's SqlParameter objects themselves are placed in this command's
				' collection, and their names must match the placeholders written into the WHERE
				' text above.
				cmSELECT.Parameters.AddRange(aspParams)
				Using daSELECT As New SqlDataAdapter(cmSELECT)
					Using dtSELECT As New clsDtSignatureCapture
						daSELECT.Fill(dtSELECT)
						If (dtSELECT.Rows.Count > 0) Then
							' The cast assumes clsDtSignatureCapture creates rows of type
							' clsDrSignatureCapture; if it did not, the InvalidCastException would
							' be wrapped like any other failure.
							drSignatureCapture = DirectCast(dtSELECT.Rows(0), clsDrSignatureCapture)
						End If
					End Using
				End Using
			End Using
		
		Catch exError As ThreadAbortException
			' Do not log this
			Throw
		Catch exError As Exception
			' The server or cast message is embedded in the new message, and the original
			' exception is kept as InnerException for callers that need its type.
			Throw New ApplicationException("clsDbSignatureCapture.GetDataRow: Error retrieving data from table ""SignatureCapture"": " & exError.Message, exError)
		End Try
		
		Return drSignatureCapture
		
	End Function


	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrSignatureCapture
		
		Dim drSignatureCapture As clsDrSignatureCapture = Nothing
		
		Try
			
			Dim astrClauses As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			
			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				
				If (TypeOf spParam.Value Is String) Then
					astrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			
			If (astrClauses.Count > 0) Then
				strSQL &= " WHERE " & String.Join(" AND ", astrClauses.ToArray)
			End If
			
			Using cmSELECT As New SqlCommand(strSQL, scConnection)
				cmSELECT.CommandTimeout = 15
				cmSELECT.Parameters.AddRange(aspParams)
				Using daSELECT As New SqlDataAdapter(cmSELECT)
					Using dtSELECT As New clsDtSignatureCapture
						daSELECT.Fill(dtSELECT)
						If (dtSELECT.Rows.Count > 0) Then
							drSignatureCapture = DirectCast(dtSELECT.Rows(0), clsDrSignatureCapture)
						End If
					End Using
				End Using
			End Using
		
		Catch exError As ThreadAbortException
			' Do not log this
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataRow: Error retrieving data from table ""SignatureCapture"": " & exError.Message, exError)
		End Try
		
		Return drSignatureCapture
		
	End Function
	
	''' <summary>
	''' Single-row lookup by ID; returns Nothing when no row has that ID.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrSignatureCapture
		
		Dim drSignatureCapture As clsDrSignatureCapture = Nothing
		
		Try
			
			Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] WHERE [ID] = @ID"

			Using cmSELECT As New SqlCommand(strSQL, scConnection)
				cmSELECT.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument.
				cmSELECT.Parameters.AddWithValue("@ID", intID)
				Using daSELECT As New SqlDataAdapter(cmSELECT)
					Using dtSELECT As New clsDtSignatureCapture
						daSELECT.Fill(dtSELECT)
						If (dtSELECT.Rows.Count > 0) Then
							drSignatureCapture = DirectCast(dtSELECT.Rows(0), clsDrSignatureCapture)
						End If
					End Using
				End Using
			End Using
		
		Catch exError As ThreadAbortException
			' Do not log this
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataRow: Error retrieving data from table ""SignatureCapture"": " & exError.Message, exError)
		End Try
		
		Return drSignatureCapture
		
	End Function


	''' <summary>
	''' Returns every row of the table unfiltered and unsorted. The caller owns the returned table
	''' and is responsible for disposing it.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtSignatureCapture
		
		Try
			
			Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"

			Using cmSELECT As New SqlCommand(strSQL, scConnection)
				cmSELECT.CommandTimeout = 15
				Using daSELECT As New SqlDataAdapter(cmSELECT)
					' Not wrapped in Using because the table is returned to the caller; disposing
					' it here would hand back a disposed object.
					Dim dtSELECT As New clsDtSignatureCapture
					daSELECT.Fill(dtSELECT)
					Return dtSELECT
				End Using
			End Using
		
		Catch exError As ThreadAbortException
			' Do not log this
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataTable: Error retrieving data from table ""SignatureCapture"": " & exError.Message, exError)
		End Try
		
	End Function
	
	''' <summary>
	''' All rows, sorted by validated text. A failure from CheckOrderBy is raised inside the Try
	''' block, so it reaches the caller wrapped a second time by the general handler.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtSignatureCapture
		
		Try
			
			Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmSELECT As New SqlCommand(strSQL, scConnection)
				cmSELECT.CommandTimeout = 15
				Using daSELECT As New SqlDataAdapter(cmSELECT)
					Dim dtSELECT As New clsDtSignatureCapture
					daSELECT.Fill(dtSELECT)
					Return dtSELECT
				End Using
			End Using
		
		Catch exError As ThreadAbortException
			' Do not log this
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataTable: Error retrieving data from table ""SignatureCapture"": " & exError.Message, exError)
		End Try
		
	End Function

	''' <summary>
	''' Table form of the equality filter used by GetDataRow, returning every matching row instead
	''' of the first.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSignatureCapture
		
		Try
			
			Dim astrClauses As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			
			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				
				astrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			
			If (astrClauses.Count > 0) Then
				strSQL &= " WHERE " & String.Join(" AND ", astrClauses.ToArray)
			End If
			
			Using cmSELECT As New SqlCommand(strSQL, scConnection)
				cmSELECT.CommandTimeout = 15
				cmSELECT.Parameters.AddRange(aspParams)
				Using daSELECT As New SqlDataAdapter(cmSELECT)
					Dim dtSELECT As New clsDtSignatureCapture
					daSELECT.Fill(dtSELECT)
					Return dtSELECT
				End Using
			End Using
		
		Catch exError As ThreadAbortException
			' Do not log this
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataTable: Error retrieving data from table ""SignatureCapture"": " & exError.Message, exError)
		End Try
		
	End Function
	
	''' <summary>
	''' Combines the equality filter with a validated sort.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSignatureCapture
		
		Try
			
			Dim astrClauses As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			
			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				
				astrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			
			If (astrClauses.Count > 0) Then
				strSQL &= " WHERE " & String.Join(" AND ", astrClauses.ToArray)
			End If
			
			' The sort is appended only after the WHERE clause, because SQL requires ORDER BY to
			' follow WHERE.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			
			Using cmSELECT As New SqlCommand(strSQL, scConnection)
				cmSELECT.CommandTimeout = 15
				cmSELECT.Parameters.AddRange(aspParams)
				Using daSELECT As New SqlDataAdapter(cmSELECT)
					Dim dtSELECT As New clsDtSignatureCapture
					daSELECT.Fill(dtSELECT)
					Return dtSELECT
				End Using
			End Using
		
		Catch exError As ThreadAbortException
			' Do not log this
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataTable: Error retrieving data from table ""SignatureCapture"": " & exError.Message, exError)
		End Try
		
	End Function

	''' <summary>
	''' Table form of GetDataRowLike: String values use LIKE, other values use equality, and all
	''' matching rows are returned.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSignatureCapture
		
		Try
			
			Dim astrClauses As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			
			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				
				If (TypeOf spParam.Value Is String) Then
					astrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			
			If (astrClauses.Count > 0) Then
				strSQL &= " WHERE " & String.Join(" AND ", astrClauses.ToArray)
			End If
			
			Using cmSELECT As New SqlCommand(strSQL, scConnection)
				cmSELECT.CommandTimeout = 15
				cmSELECT.Parameters.AddRange(aspParams)
				Using daSELECT As New SqlDataAdapter(cmSELECT)
					Dim dtSELECT As New clsDtSignatureCapture
					daSELECT.Fill(dtSELECT)
					Return dtSELECT
				End Using
			End Using
		
		Catch exError As ThreadAbortException
			' Do not log this
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataTable: Error retrieving data from table ""SignatureCapture"": " & exError.Message, exError)
		End Try
		
	End Function

	''' <summary>
	''' LIKE filtering as in GetDataTableLike, followed by a validated ORDER BY appended after the
	''' WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSignatureCapture
		
		Try
			
			Dim astrClauses As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			
			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				
				If (TypeOf spParam.Value Is String) Then
					astrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			
			If (astrClauses.Count > 0) Then
				strSQL &= " WHERE " & String.Join(" AND ", astrClauses.ToArray)
			End If
			
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			
			Using cmSELECT As New SqlCommand(strSQL, scConnection)
				cmSELECT.CommandTimeout = 15
				cmSELECT.Parameters.AddRange(aspParams)
				Using daSELECT As New SqlDataAdapter(cmSELECT)
					Dim dtSELECT As New clsDtSignatureCapture
					daSELECT.Fill(dtSELECT)
					Return dtSELECT
				End Using
			End Using
		
		Catch exError As ThreadAbortException
			' Do not log this
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataTable: Error retrieving data from table ""SignatureCapture"": " & exError.Message, exError)
		End Try
		
	End Function

	''' <summary>
	''' Table form of the ID lookup; the table is empty when no row has that ID.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtSignatureCapture
		
		Try
			
			Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] WHERE [ID] = @ID"

			Using cmSELECT As New SqlCommand(strSQL, scConnection)
				cmSELECT.CommandTimeout = 15
				cmSELECT.Parameters.AddWithValue("@ID", intID)
				Using daSELECT As New SqlDataAdapter(cmSELECT)
					Dim dtSELECT As New clsDtSignatureCapture
					daSELECT.Fill(dtSELECT)
					Return dtSELECT
				End Using
			End Using
		
		Catch exError As ThreadAbortException
			' Do not log this
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataTable: Error retrieving data from table ""SignatureCapture"": " & exError.Message, exError)
		End Try
		
	End Function

	''' <summary>
	''' ID lookup with a validated sort appended after the fixed WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtSignatureCapture
		
		Try
			
			Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmSELECT As New SqlCommand(strSQL, scConnection)
				cmSELECT.CommandTimeout = 15
				cmSELECT.Parameters.AddWithValue("@ID", intID)
				Using daSELECT As New SqlDataAdapter(cmSELECT)
					Dim dtSELECT As New clsDtSignatureCapture
					daSELECT.Fill(dtSELECT)
					Return dtSELECT
				End Using
			End Using
		
		Catch exError As ThreadAbortException
			' Do not log this
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataTable: Error retrieving data from table ""SignatureCapture"": " & exError.Message, exError)
		End Try
		
	End Function

	''' <summary>
	''' Fills a typed data set instead of a bare table, with every row unfiltered.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsSignatureCapture

		Try
			
			Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"

			Using cmSELECT As New SqlCommand(strSQL, scConnection)
				cmSELECT.CommandTimeout = 15
				Using daSELECT As New SqlDataAdapter(cmSELECT)
					Dim dsData As New clsDsSignatureCapture
					' Passing "SignatureCapture" as the source table name makes Fill load into the
					' data set table of that name. If the data set already defines that table its
					' schema is used; otherwise Fill creates one.
					daSELECT.Fill(dsData, "SignatureCapture")
					Return dsData
				End Using
			End Using
		
		Catch exError As ThreadAbortException
			' Do not log this
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving data from table ""SignatureCapture"": " & exError.Message, exError)
		End Try
		
	End Function
	
	''' <summary>
	''' Data set form of GetDataTableSort, with the sort text validated before the command is built.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsSignatureCapture

		Try
			
			Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmSELECT As New SqlCommand(strSQL, scConnection)
				cmSELECT.CommandTimeout = 15
				Using daSELECT As New SqlDataAdapter(cmSELECT)
					Dim dsData As New clsDsSignatureCapture
					daSELECT.Fill(dsData, "SignatureCapture")
					Return dsData
				End Using
			End Using
		
		Catch exError As ThreadAbortException
			' Do not log this
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving data from table ""SignatureCapture"": " & exError.Message, exError)
		End Try
		
	End Function
	

End Class
