' Reads rows of the PIC_OrderHistory table into the typed dataset clsDsPIC_OrderHistory, or into a
' single clsDrPIC_OrderHistory row. Every method builds one SELECT over the same nine columns. It
' may add a WHERE clause built from the caller's SqlParameter names and may add ORDER BY text. It
' then runs the query with a 15-second timeout through a SqlDataAdapter on the caller's
' connection. Every parameter-driven overload follows one rule: each parameter name must start
' with "@", and the rest of the name is used as the column it filters, so "@UserID" becomes
' "[UserID] = @UserID". Any failure other than a thread abort reaches the caller as an
' ApplicationException that wraps the original error.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Partial Friend NotInheritable Class clsDbPIC_OrderHistory

	#Region "GetDataSetSort"

	''' <summary>
	''' Returns every row of the table, sorted by strOrderBy. That text is appended to the SQL as
	''' given, so it must be a complete ORDER BY list such as "[DateOut] DESC". An empty string
	''' leaves a bare ORDER BY, and the query fails on the server.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsPIC_OrderHistory
		Try
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] ORDER BY " & strOrderBy
			Using CMD As New SqlCommand(strSql, scConnection)

				' A query that runs longer than 15 seconds raises a SqlException, which the Catch
				' below wraps.
				CMD.CommandTimeout = 15

				Using DA As New SqlDataAdapter(CMD)
                    Dim oRet As New clsDsPIC_OrderHistory

					' Fill opens the connection itself if it is closed and closes it again
					' afterwards, so callers may pass a closed connection. The name
					' "PIC_OrderHistory" directs the rows into that table of the typed dataset
					' rather than a new "Table".
					DA.Fill(oRet, "PIC_OrderHistory")
					Return oRet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The original exception is kept as InnerException, so the SqlException details remain
			' available to callers.
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try
	End Function
	#End Region

	#Region "GetDataSet"

	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderHistory
		Try
			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
            For Each sp As SqlParameter In aspParams
                ' This check runs inside the Try, so the exception is caught by the general Catch
                ' and reaches the caller wrapped in a second ApplicationException.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Trim removes "@" from both ends of the name, and the result is used as the
                ' bracketed column name. A name that does not match a column makes the server
                ' reject the query.
                aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

			If aList.Count > 0 Then strSql = strSql & " WHERE " & Join(aList.ToArray, " AND ")

			Using CMD As New SqlCommand(strSql, scConnection)

				CMD.CommandTimeout = 15
				' The caller's own parameter objects are attached here. AddRange rejects a
				' SqlParameter that already belongs to another command's collection, so each call
				' needs parameter objects not held by another command.
				CMD.Parameters.AddRange(aspParams)

				Using DA As New SqlDataAdapter(CMD)
                    Dim oRet As New clsDsPIC_OrderHistory

					DA.Fill(oRet, "PIC_OrderHistory")
					Return oRet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try
	End Function
	#End Region

	#Region "GetDataSetSort"

	''' <summary>
	''' Combines the equality filter of the overload above with the caller's sort text. With no
	''' parameters it sorts the whole table.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderHistory
		Try
			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

			If aList.Count > 0 Then strSql = strSql & " WHERE " & Join(aList.ToArray, " AND ")
			' ORDER BY must follow the WHERE clause in SQL, so it is appended only after the
			' filter is complete.
			strSql = strSql & " ORDER BY " & strOrderBy

			Using CMD As New SqlCommand(strSql, scConnection)

				CMD.CommandTimeout = 15
				CMD.Parameters.AddRange(aspParams)

				Using DA As New SqlDataAdapter(CMD)
                    Dim oRet As New clsDsPIC_OrderHistory

					DA.Fill(oRet, "PIC_OrderHistory")
					Return oRet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try
	End Function
	#End Region

	#Region "GetDataSetLike"

	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderHistory
		Try
			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Only a value of type String takes the LIKE branch. Integers, dates, Nothing and
                ' DBNull all fall through to "=".
                If TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

			If aList.Count > 0 Then strSql = strSql & " WHERE " & Join(aList.ToArray, " AND ")

			Using CMD As New SqlCommand(strSql, scConnection)

				CMD.CommandTimeout = 15
				CMD.Parameters.AddRange(aspParams)

				Using DA As New SqlDataAdapter(CMD)
                    Dim oRet As New clsDsPIC_OrderHistory

					DA.Fill(oRet, "PIC_OrderHistory")
					Return oRet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try
	End Function
	#End Region

	#Region "GetDataSetLikeSort"

	''' <summary>
	''' Builds the same mixed LIKE/= filter as GetDataSetLike, then appends the sort text after the
	''' WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderHistory
		Try
			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

			If aList.Count > 0 Then strSql = strSql & " WHERE " & Join(aList.ToArray, " AND ")
			strSql = strSql & " ORDER BY " & strOrderBy

			Using CMD As New SqlCommand(strSql, scConnection)

				CMD.CommandTimeout = 15
				CMD.Parameters.AddRange(aspParams)

				Using DA As New SqlDataAdapter(CMD)
                    Dim oRet As New clsDsPIC_OrderHistory

					DA.Fill(oRet, "PIC_OrderHistory")
					Return oRet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try
	End Function
	#End Region


	#Region "GetDataSet"

	''' <summary>
	''' Returns the rows whose ID equals intID. AddWithValue infers the parameter's SQL type from
	''' the Int32 argument.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDsPIC_OrderHistory
		Try
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] WHERE [ID] = @ID"
			Using CMD As New SqlCommand(strSql, scConnection)

				CMD.CommandTimeout = 15
				' The name "@ID" must match the placeholder written into strSql above.
				CMD.Parameters.AddWithValue("@ID", intID)

				Using DA As New SqlDataAdapter(CMD)
                    Dim oRet As New clsDsPIC_OrderHistory

					DA.Fill(oRet, "PIC_OrderHistory")
					Return oRet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try
	End Function
	#End Region

	#Region "GetDataSetSort"

	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDsPIC_OrderHistory
		Try
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using CMD As New SqlCommand(strSql, scConnection)

				CMD.CommandTimeout = 15
				CMD.Parameters.AddWithValue("@ID", intID)

				Using DA As New SqlDataAdapter(CMD)
                    Dim oRet As New clsDsPIC_OrderHistory

					DA.Fill(oRet, "PIC_OrderHistory")
					Return oRet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try
	End Function
	#End Region

	#Region "GetRecord"

	''' <summary>
	''' Runs the same query as GetDataSet(scConnection, intID) and likewise returns a whole dataset,
	''' not a single row. Callers read the row from its PIC_OrderHistory table.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDsPIC_OrderHistory
		Try
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] WHERE [ID] = @ID"
			Using CMD As New SqlCommand(strSql, scConnection)

				CMD.CommandTimeout = 15
				CMD.Parameters.AddWithValue("@ID", intID)

				Using DA As New SqlDataAdapter(CMD)
                    Dim oRet As New clsDsPIC_OrderHistory

					DA.Fill(oRet, "PIC_OrderHistory")
					Return oRet
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetRecord: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try
	End Function
	#End Region

	#Region "GetRecord"

	''' <summary>
	''' Equality filter identical to GetDataSet's ParamArray overload. The only difference is the
	''' method name reported in the error message.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderHistory
		Try
			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

			If aList.Count > 0 Then strSql = strSql & " WHERE " & Join(aList.ToArray, " AND ")

			Using CMD As New SqlCommand(strSql, scConnection)

				CMD.CommandTimeout = 15
				CMD.Parameters.AddRange(aspParams)

				Using DA As New SqlDataAdapter(CMD)
                    Dim oRet As New clsDsPIC_OrderHistory

					DA.Fill(oRet, "PIC_OrderHistory")
					Return oRet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetRecord: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try
	End Function
	#End Region

	#Region "GetRecordLike"

	''' <summary>
	''' Mixed LIKE/= filter identical to GetDataSetLike, returning a dataset. Errors report
	''' GetRecord.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderHistory
		Try
			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

			If aList.Count > 0 Then strSql = strSql & " WHERE " & Join(aList.ToArray, " AND ")

			Using CMD As New SqlCommand(strSql, scConnection)

				CMD.CommandTimeout = 15
				CMD.Parameters.AddRange(aspParams)

				Using DA As New SqlDataAdapter(CMD)
                    Dim oRet As New clsDsPIC_OrderHistory

					DA.Fill(oRet, "PIC_OrderHistory")
					Return oRet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetRecord: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try
	End Function
	#End Region

	#Region "GetDataRow"

    ''' <summary>
    ''' Reads the whole table inside stTransaction and keeps only its first row. With no ORDER BY,
    ''' which row comes first is up to the server. Returns Nothing when the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrPIC_OrderHistory
		Dim oRow As clsDrPIC_OrderHistory = Nothing
		Try
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			' When the connection has a pending local transaction, SqlCommand refuses to execute
			' unless its Transaction is that one. Passing stTransaction lets this read run inside
			' the caller's unit of work.
			Using CMD As New SqlCommand(strSql, scConnection, stTransaction)
				CMD.CommandTimeout = 15
				Using DA As New SqlDataAdapter(CMD)
					' Filling the derived table makes each row a clsDrPIC_OrderHistory, which the
					' cast below relies on.
					Using dt As New clsDtPIC_OrderHistory	' Derived DataTable
						DA.Fill(dt)
						' Any rows after the first are discarded.
						If dt.Rows.Count > 0 Then oRow = CType(dt.Rows(0), clsDrPIC_OrderHistory)
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataRow: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		' oRow is returned after the Try block, so an empty result yields Nothing rather than an
		' error.
		Return oRow
	End Function

    ''' <summary>
    ''' Applies the equality filter of GetDataSet and returns only the first matching row within
    ''' stTransaction, or Nothing when no row matches.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrPIC_OrderHistory
		Dim oRow As clsDrPIC_OrderHistory = Nothing
		Try
			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

			If aList.Count > 0 Then strSql = strSql & " WHERE " & Join(aList.ToArray, " AND ")

			Using CMD As New SqlCommand(strSql, scConnection, stTransaction)
				CMD.CommandTimeout = 15
				' Parameters are added after the WHERE text is built, and the names in that text
				' must match theirs exactly.
				CMD.Parameters.AddRange(aspParams)
				Using DA As New SqlDataAdapter(CMD)
					Using dt As New clsDtPIC_OrderHistory	' Derived DataTable
						DA.Fill(dt)
						' With several matches, only the first row as returned by the server is
						' kept.
						If dt.Rows.Count > 0 Then oRow = CType(dt.Rows(0), clsDrPIC_OrderHistory)
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataRow: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

		Return oRow
	End Function

	#End Region

End Class
