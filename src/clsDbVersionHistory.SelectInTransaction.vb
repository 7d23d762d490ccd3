Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbVersionHistory


#Region " Public GetDataTable Functions "

	''' <summary>
	''' Returns typed DataTable of all data in target table
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction) _
	 As clsDtVersionHistory

		Try
			' The sort text goes through CheckedOrderBy, so an invalid or empty sort throws before
			' any command is created.
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory] ORDER BY " & CheckedOrderBy(strOrderBy)

			' Both Using blocks dispose the command and adapter on Return and on exceptions; the
			' returned table is not disposed with them.
			Using scmdMain As New SqlCommand(strSQL, scConnection, stTransaction)
				' A query slower than fifteen seconds raises a timeout exception, which the
				' handler below wraps.
				scmdMain.CommandTimeout = 15
				Using sdaMain As New SqlDataAdapter(scmdMain)
					Dim dtVersionHistory As New clsDtVersionHistory
					' Fill opens a closed connection and closes it again, but leaves an already
					' open one open. If the connection has a pending transaction, stTransaction
					' has to be that transaction or the command fails.
					sdaMain.Fill(dtVersionHistory)
					Return dtVersionHistory
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			' This handler is kept ahead of the general one so a thread abort propagates as itself
			' instead of being wrapped in an ApplicationException.
			Throw

		Catch ex As Exception
			' Any other failure, including a timeout or a rejected sort, surfaces as an
			' ApplicationException with the original kept as InnerException.
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Returns typed DataTable from Table for given parameter
	''' </summary>
	''' <param name="scConnection">SQLConnection to use</param>
	''' <param name="stTransaction">SQLTransaction to use (or null / nothing)</param>
	''' <param name="aspParams">Array of SqlParameters to use in WHERE clause</param>
	''' <returns></returns>
	''' <remarks>
	''' WHERE clause will use '=' for all values.</remarks>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
	 As clsDtVersionHistory

		Try
			Dim alsWhere As New List(Of String)

			' Build WHERE clause from Parameters
			Dim strSQL As String = _
			 "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM " & _
			"[VersionHistory]"

			' Each parameter name doubles as the column name, so "@Version" produces "[Version] =
			' @Version". A name that is not a column of VersionHistory makes the query fail when
			' it runs, and the failure surfaces wrapped by the handler below.
			For Each spParam As SqlParameter In aspParams

				' The check runs before any SQL is built, so one badly named parameter aborts the
				' whole call.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Trim removes every '@' from both ends, so the bracketed column name never
				' carries the prefix.
				alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' With no parameters there is no WHERE clause and every row comes back. Several
			' conditions are joined with AND, so "@Version" and "@StoreID" give "WHERE [Version] =
			' @Version AND [StoreID] = @StoreID" and both must match.
			If alsWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(alsWhere.ToArray, " AND ")


			Using scmdMain As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdMain.CommandTimeout = 15
				' A SqlParameter can belong to only one parameter collection, and disposing the
				' command does not release it, so each call needs fresh parameter objects.
				scmdMain.Parameters.AddRange(aspParams)
				Using sdaMain As New SqlDataAdapter(scmdMain)
					Dim dtVersionHistory As New clsDtVersionHistory
					sdaMain.Fill(dtVersionHistory)
					Return dtVersionHistory
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try
	End Function


	''' <summary>
	''' Returns typed DataTable from Table for given parameter
	''' </summary>
	''' <param name="scConnection">SQLConnection to use</param>
	''' <param name="stTransaction">SQLTransaction to use (or null / nothing)</param>
	''' <param name="aspParams">Array of SqlParameters to use in WHERE clause</param>
	''' <returns></returns>
	''' <remarks>
	''' WHERE clause will use '=' for all values.
	''' No synchronisation class is used as this procedure only reads data.
	''' </remarks>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
	 As clsDtVersionHistory

		Try
			Dim alsWhere As New List(Of String)

			' Build WHERE clause from Parameters
			Dim strSQL As String = _
			 "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM " & _
			 "[VersionHistory]"

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If alsWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(alsWhere.ToArray, " AND ")

			' ORDER BY has to follow the WHERE clause, so it is appended only after the conditions
			' are joined.
			strSQL = strSQL & " ORDER BY " & CheckedOrderBy(strOrderBy)


			Using scmdMain As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdMain.CommandTimeout = 15
				scmdMain.Parameters.AddRange(aspParams)
				Using sdaMain As New SqlDataAdapter(scmdMain)
					Dim dtVersionHistory As New clsDtVersionHistory
					sdaMain.Fill(dtVersionHistory)
					Return dtVersionHistory
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try
	End Function


	''' <summary>
	''' Returns typed DataTable from Table for given parameter
	''' </summary>
	''' <param name="scConnection">SQLConnection to use</param>
	''' <param name="stTransaction">SQLTransaction to use (or null / nothing)</param>
	''' <param name="aspParams">Array of SqlParameters to use in WHERE clause</param>
	''' <returns></returns>
	''' <remarks>
	''' String values in SqlParameter.Value will be searched using LIKE.
	''' </remarks>
	Friend Shared Function GetDataTableLike( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
	 As clsDtVersionHistory

		Try
			Dim alsWhere As New List(Of String)

			' Build WHERE clause from Parameters
			Dim strSQL As String = _
			 "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM " & _
			 "[VersionHistory]"

			' Names are checked and mapped to columns exactly as in GetDataTable; only the
			' operator differs.
			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Only String values switch to LIKE, so the caller supplies any % or _ wildcards;
				' "3.%" matches every version starting with "3.". A string with no wildcard
				' behaves as an exact match.
				If TypeOf spParam.Value Is String Then
					alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Non-string values, DBNull.Value included, use "=". Under the default
					' ANSI_NULLS setting, "= NULL" matches no rows, so a DBNull value returns an
					' empty result.
					alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If alsWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(alsWhere.ToArray, " AND ")


			Using scmdMain As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdMain.CommandTimeout = 15
				scmdMain.Parameters.AddRange(aspParams)
				Using sdaMain As New SqlDataAdapter(scmdMain)
					Dim dtVersionHistory As New clsDtVersionHistory
					sdaMain.Fill(dtVersionHistory)
					Return dtVersionHistory
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try
	End Function


	''' <summary>
	''' Returns typed DataTable from Table for given parameter
	''' </summary>
	''' <param name="scConnection">SQLConnection to use</param>
	''' <param name="stTransaction">SQLTransaction to use (or null / nothing)</param>
	''' <param name="aspParams">Array of SqlParameters to use in WHERE clause</param>
	''' <returns></returns>
	''' <remarks>
	''' String values in SqlParameter.Value will be searched using LIKE.
	''' No synchronisation class is used as this procedure only reads data.
	''' </remarks>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
	 As clsDtVersionHistory

		Try
			Dim alsWhere As New List(Of String)

			' Build WHERE clause from Parameters
			Dim strSQL As String = _
			 "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM " & _
			 "[VersionHistory]"

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				If TypeOf spParam.Value Is String Then
					alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If alsWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(alsWhere.ToArray, " AND ")

			strSQL = strSQL & " ORDER BY " & CheckedOrderBy(strOrderBy)


			Using scmdMain As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdMain.CommandTimeout = 15
				scmdMain.Parameters.AddRange(aspParams)
				Using sdaMain As New SqlDataAdapter(scmdMain)
					Dim dtVersionHistory As New clsDtVersionHistory
					sdaMain.Fill(dtVersionHistory)
					Return dtVersionHistory
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Returns typed DataTable for given ID
	''' </summary>
	''' <param name="scConnection">SQLConnection to use</param>
	''' <param name="stTransaction">SQLTransaction to use (or null / nothing)</param>
	''' <param name="intID">Integer ID (primary key) value to search for</param>
	''' <returns></returns>
	''' <remarks>
	''' No synchronisation class is used as this procedure only reads data.
	''' </remarks>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal intID As Integer) _
	 As clsDtVersionHistory

		Try
			' AddWithValue infers Int from the Integer argument. This returns at most one row when
			' ID is the primary key, as the summary states.
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory] WHERE [ID] = @ID"

			Using scmdMain As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdMain.CommandTimeout = 15
				scmdMain.Parameters.AddWithValue("@ID", intID)
				Using sdaMain As New SqlDataAdapter(scmdMain)
					Dim dtVersionHistory As New clsDtVersionHistory
					sdaMain.Fill(dtVersionHistory)
					Return dtVersionHistory
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Returns typed DataTable for given ID
	''' </summary>
	''' <param name="scConnection">SQLConnection to use</param>
	''' <param name="stTransaction">SQLTransaction to use (or null / nothing)</param>
	''' <param name="intID">Integer ID (primary key) value to search for</param>
	''' <returns></returns>
	''' <remarks>
	''' No synchronisation class is used as this procedure only reads data.
	''' </remarks>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal intID As Integer) _
	 As clsDtVersionHistory

		Try
			' The sort text is still validated, and an invalid one throws, even though the ID
			' filter narrows the result to a single key.
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory] WHERE [ID] = @ID ORDER BY " & CheckedOrderBy(strOrderBy)

			Using scmdMain As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdMain.CommandTimeout = 15
				scmdMain.Parameters.AddWithValue("@ID", intID)
				Using sdaMain As New SqlDataAdapter(scmdMain)
					Dim dtVersionHistory As New clsDtVersionHistory
					sdaMain.Fill(dtVersionHistory)
					Return dtVersionHistory
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try
	End Function

#End Region


#Region " Public GetDataSet Functions "

	''' <summary>
	''' Returns typed DataSet of all data in target table
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction) _
	 As clsDsVersionHistory

		Try
			' There is no ORDER BY here, so SQL Server returns rows in no guaranteed order.
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"

			Using scmdMain As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdMain.CommandTimeout = 15
				Using sdaMain As New SqlDataAdapter(scmdMain)
					Dim dsVersionHistory As New clsDsVersionHistory
					' The name maps the rows into the dataset table of that name. If the dataset
					' has no table so named, Fill adds a new one instead.
					sdaMain.Fill(dsVersionHistory, "VersionHistory")
					Return dsVersionHistory
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Returns typed DataSet of all data in target table
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction) _
	 As clsDsVersionHistory

		Try
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory] ORDER BY " & CheckedOrderBy(strOrderBy)

			Using scmdMain As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdMain.CommandTimeout = 15
				Using sdaMain As New SqlDataAdapter(scmdMain)
					Dim dsVersionHistory As New clsDsVersionHistory
					sdaMain.Fill(dsVersionHistory, "VersionHistory")
					Return dsVersionHistory
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Returns typed DataSet from Table for given parameter
	''' </summary>
	''' <param name="scConnection">SQLConnection to use</param>
	''' <param name="stTransaction">SQLTransaction to use (or null / nothing)</param>
	''' <param name="aspParams">Array of SqlParameters to use in WHERE clause</param>
	''' <returns></returns>
	''' <remarks>
	''' WHERE clause will use '=' for all values.
	''' No synchronisation class is used as this procedure only reads data.
	''' </remarks>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
	 As clsDsVersionHistory

		Try
			Dim alsWhere As New List(Of String)

			' Build WHERE clause from Parameters
			Dim strSQL As String = _
			 "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM " & _
			 "[VersionHistory]"

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If alsWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(alsWhere.ToArray, " AND ")


			Using scmdMain As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdMain.CommandTimeout = 15
				scmdMain.Parameters.AddRange(aspParams)
				Using sdaMain As New SqlDataAdapter(scmdMain)
					Dim dsVersionHistory As New clsDsVersionHistory
					sdaMain.Fill(dsVersionHistory, "VersionHistory")
					Return dsVersionHistory
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Returns typed DataSet from Table for given parameter
	''' </summary>
	''' <param name="scConnection">SQLConnection to use</param>
	''' <param name="stTransaction">SQLTransaction to use (or null / nothing)</param>
	''' <param name="aspParams">Array of SqlParameters to use in WHERE clause</param>
	''' <returns></returns>
	''' <remarks>
	''' WHERE clause will use '=' for all values.
	''' No synchronisation class is used as this procedure only reads data.
	''' </remarks>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
	 As clsDsVersionHistory

		Try
			Dim alsWhere As New List(Of String)

			' Build WHERE clause from Parameters
			Dim strSQL As String = _
			 "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM " & _
			 "[VersionHistory]"

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If alsWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(alsWhere.ToArray, " AND ")

			strSQL = strSQL & " ORDER BY " & CheckedOrderBy(strOrderBy)


			Using scmdMain As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdMain.CommandTimeout = 15
				scmdMain.Parameters.AddRange(aspParams)
				Using sdaMain As New SqlDataAdapter(scmdMain)
					Dim dsVersionHistory As New clsDsVersionHistory
					sdaMain.Fill(dsVersionHistory, "VersionHistory")
					Return dsVersionHistory
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Returns typed DataSet from Table for given parameter
	''' </summary>
	''' <param name="scConnection">SQLConnection to use</param>
	''' <param name="stTransaction">SQLTransaction to use (or null / nothing)</param>
	''' <param name="aspParams">Array of SqlParameters to use in WHERE clause</param>
	''' <returns></returns>
	''' <remarks>
	''' String values in SqlParameter.Value will be searched using LIKE.
	''' No synchronisation class is used as this procedure only reads data.
	''' </remarks>
	Friend Shared Function GetDataSetLike( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
	 As clsDsVersionHistory

		Try
			Dim alsWhere As New List(Of String)

			' Build WHERE clause from Parameters
			Dim strSQL As String = _
			 "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM " & _
			 "[VersionHistory]"

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				If TypeOf spParam.Value Is String Then
					alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If alsWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(alsWhere.ToArray, " AND ")


			Using scmdMain As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdMain.CommandTimeout = 15
				scmdMain.Parameters.AddRange(aspParams)
				Using sdaMain As New SqlDataAdapter(scmdMain)
					Dim dsVersionHistory As New clsDsVersionHistory
					sdaMain.Fill(dsVersionHistory, "VersionHistory")
					Return dsVersionHistory
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)

		End Try
	End Function

#End Region


	''' <summary>
	''' Accepts only a list of the table's columns, each optionally followed by ASC or DESC
	''' </summary>
	Private Shared Function CheckedOrderBy(ByVal strOrderBy As String) As String
		' Nothing becomes an empty string, which fails the pattern, so a sort is never optional
		' here. A trailing comma such as "ID," also leaves an empty term and is rejected.
		For Each strTerm As String In If(strOrderBy, "").Split(","c)
			' This pattern is the only check on text that is concatenated into the SQL, so any
			' column added to it becomes sortable. Each term must be one known column, bracketed
			' or not, optionally followed by ASC or DESC in any case; "[Date] desc, ID" passes and
			' "Date DESC, 1" fails.
			If Not System.Text.RegularExpressions.Regex.IsMatch(strTerm, "^\s*\[?(ID|Version|Description|Date|DBTimeStamp|StoreID)\]?(\s+(ASC|DESC))?\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If
		Next
		' The input is returned unchanged, spacing included, and only after every term has passed.
		Return strOrderBy
	End Function


End Class
