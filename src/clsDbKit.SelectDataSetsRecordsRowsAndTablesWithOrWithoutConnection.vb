Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbKit

#Region " Data Access Methods "
	Friend Overloads Shared Function GetDataSetLike( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsKit
		' Purpose : Gets a System.Data.DataSet comprising all records in the table
		'           [Kit].  For each of the specified "like" parameters, a
		'           "LIKE" predicate is added to the WHERE clause.
		' Declare default return value(s)
		Dim dsDs As clsDsKit = Nothing
		' ThreadAbortException is caught first so it is rethrown as is rather than wrapped. Every
		' other failure, including the "@" check inside this block, reaches the caller as an
		' ApplicationException with the original as InnerException. dsDs is returned only when
		' nothing threw.
		Try
			' Define array to hold WHERE clause predicates
			Dim aspPredicates As New List(Of String)
			' Initialize SQL statement string
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] " & _
			 "FROM [Kit]"
			' Loop through all specified parameters to identify the corresponding
			' columns, predicates, and values that are to be included in the statement
			For Each spParam As SqlParameter In aspParams
				' Parameter name must include a leading "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					' This is raised inside the Try, so the caller receives it wrapped by the
					' general handler, before any connection is opened.
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Add predicate to array of predicates
				If TypeOf spParam.Value Is String Then
					' String values allow traling wildcard
					aspPredicates.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
					 spParam.ParameterName)
				Else
					' Otherwise, presume equality, as for other string comparisons,
					' values that match before the shorter is padded will evaluate
					' as matching.
					aspPredicates.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
					 spParam.ParameterName)
				End If
			Next spParam
			' Define WHERE clause with predicates as conjunctions
			If aspPredicates.Count > 0 Then
				' Only a String Value gets LIKE. Wildcards are not added, so characters such as
				' "%" must already be in the value, and without them LIKE behaves as an equality
				' test. Any other type, DBNull included, gets "=", and "= NULL" matches no rows
				' under the default ANSI_NULLS setting.
				strSql &= " WHERE " & Join(aspPredicates.ToArray, " AND ")
			End If

			' Open connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				' Using closes the connection even when Fill throws. Fill puts the rows into the
				' typed set's table named "Kit", so that name must match the typed table.
				scConnection.Open()
				' Define command
				Using scCommand As New SqlCommand(strSql, scConnection)
					' The timeout is in seconds, half the SqlCommand default of 30, and a slower
					' query raises an exception that is wrapped below. The next statement attaches
					' the caller's SqlParameter objects to this command. A parameter can belong to
					' only one collection, so the same objects cannot be passed to a second call.
					scCommand.CommandTimeout = 15
					' Add parameters
					scCommand.Parameters.AddRange(aspParams)
					' Define a DataAdapter to fill DataSet
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Define DataSet
						dsDs = New clsDsKit
						' Fill DataSet table "Kit"
						sdaAdapter.Fill(dsDs, "Kit")
					End Using
				End Using
				' Close connection
				scConnection.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow trapping by Web pages
			Throw

		Catch ex As Exception
			' Return a System.ApplicationException to the caller
			Throw New ApplicationException( _
			 "clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & ex.Message, ex)
		End Try

		' Return DataSet
		Return dsDs
	End Function

	''' <summary>
	''' Uses the same predicates as GetDataSetLike, and the ORDER BY is always appended. strOrderBy
	''' must therefore be a valid list, since this call has no unsorted form.
	''' </summary>
	Friend Overloads Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsKit
		' Purpose : Gets a System.Data.DataSet comprising all records in the table
		'           [Kit].  For each of the specified "like" parameters, a
		'           "LIKE" predicate is added to the WHERE clause.
		' Declare default return value(s)
		Dim dsDs As clsDsKit = Nothing
		Try
			' Define array to hold WHERE clause predicates
			Dim aspPredicates As New List(Of String)
			' Initialize SQL statement string
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] " & _
			 "FROM [Kit]"
			' Loop through all specified parameters to identify the corresponding
			' columns, predicates, and values that are to be included in the statement
			For Each spParam As SqlParameter In aspParams
				' Parameter name must include a leading "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					' This is thrown inside the Try and wrapped by the general handler before the
					' connection opens.
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Add predicate to array of predicates
				If TypeOf spParam.Value Is String Then
					' String values allow traling wildcard
					aspPredicates.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
					 spParam.ParameterName)
				Else
					' Otherwise, presume equality, as for other string comparisons,
					' values that match before the shorter is padded will evaluate
					' as matching.
					aspPredicates.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
					 spParam.ParameterName)
				End If
			Next spParam
			' Define WHERE clause with predicates as conjunctions
			If aspPredicates.Count > 0 Then
				' ORDER BY must follow the WHERE clause. An invalid strOrderBy throws on the next
				' statement, before the connection opens.
				strSql &= " WHERE " & Join(aspPredicates.ToArray, " AND ")
			End If
			' Append ORDER BY clause
			strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

			' Open connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				' Define command
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' Add parameters
					scCommand.Parameters.AddRange(aspParams)
					' Define a DataAdapter to fill DataSet
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Define DataSet
						dsDs = New clsDsKit
						' Fill DataSet table "Kit"
						sdaAdapter.Fill(dsDs, "Kit")
					End Using
				End Using
				' Close connection
				scConnection.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow trapping by Web pages
			Throw

		Catch ex As Exception
			' Return a System.ApplicationException to the caller
			Throw New ApplicationException( _
			 "clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & ex.Message, ex)
		End Try

		' Return DataSet
		Return dsDs
	End Function
#End Region

#Region " One-Call Where Methods "
	''' <summary>
	''' Returns a data set whose "Kit" table holds the rows whose ID equals intID. No match gives an
	''' empty table, not Nothing.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal intID As Int32) As clsDsKit
		' Purpose : Gets a System.Data.DataSet comprising all records in the table
		'           [Kit] that match the primary key.
		' Declare default return value(s)
		Dim dsDs As clsDsKit = Nothing
		Try
			' Initialize SQL statement string
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] " & _
			 "FROM [Kit] " & _
			 "WHERE [ID] = @ID"

			' Open connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				' Define command
				Using scCommand As New SqlCommand(strSql, scConnection)
					' AddWithValue infers an int parameter from the Int32 argument, so the
					' comparison needs no conversion.
					scCommand.CommandTimeout = 15
					' Add parameters
					scCommand.Parameters.AddWithValue("@ID", intID)
					' Define a DataAdapter to fill DataSet
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Define DataSet
						dsDs = New clsDsKit
						' Fill DataSet table "Kit"
						sdaAdapter.Fill(dsDs, "Kit")
					End Using
				End Using
				' Close connection
				scConnection.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow trapping by Web pages
			Throw

		Catch ex As Exception
			' Return a System.ApplicationException to the caller
			Throw New ApplicationException( _
			 "clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & ex.Message, ex)
		End Try

		' Return DataSet
		Return dsDs
	End Function

	''' <summary>
	''' Works as GetDataSet, but the order list is checked while the statement is built, so an
	''' invalid list throws before any connection opens.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, ByVal intID As Int32) As clsDsKit
		' Purpose : Gets a System.Data.DataSet comprising all records in the table
		'           [Kit] that match the primary key.
		' Declare default return value(s)
		Dim dsDs As clsDsKit = Nothing
		Try
			' Initialize SQL statement string
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] " & _
			 "FROM [Kit] " & _
			 "WHERE [ID] = @ID " & _
			 "ORDER BY " & CheckOrderBy(strOrderBy)

			' Open connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				' Define command
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' Add parameters
					scCommand.Parameters.AddWithValue("@ID", intID)
					' Define a DataAdapter to fill DataSet
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Define DataSet
						dsDs = New clsDsKit
						' Fill DataSet table "Kit"
						sdaAdapter.Fill(dsDs, "Kit")
					End Using
				End Using
				' Close connection
				scConnection.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow trapping by Web pages
			Throw

		Catch ex As Exception
			' Return a System.ApplicationException to the caller
			Throw New ApplicationException( _
			 "clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & ex.Message, ex)
		End Try

		' Return DataSet
		Return dsDs
	End Function
#End Region

#Region " Convenience Data Access Methods "
	' Derived from GetDataSet

	Friend Shared Function GetRecord( _
	 ByVal intID As Int32) As clsDsKit
		' Purpose : Gets a System.Data.DataSet comprising all records in the table
		'           [Kit] that match the primary key.
		' Declare default return value(s)
		Dim dsDs As clsDsKit = Nothing
		Try
			' Initialize SQL statement string
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] " & _
			 "FROM [Kit] " & _
			 "WHERE [ID] = @ID"

			' Open connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				' Define command
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' Add parameters
					scCommand.Parameters.AddWithValue("@ID", intID)
					' Define a DataAdapter to fill DataSet
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Define DataSet
						dsDs = New clsDsKit
						' Fill DataSet table "Kit"
						sdaAdapter.Fill(dsDs, "Kit")
					End Using
				End Using
				' Close connection
				scConnection.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow trapping by Web pages
			Throw

		Catch ex As Exception
			' Return a System.ApplicationException to the caller
			Throw New ApplicationException( _
			 "clsDbKit.GetRecord: Error retrieving data from table ""Kit"": " & ex.Message, ex)
		End Try

		' Return DataSet
		Return dsDs
	End Function

	''' <summary>
	''' Every parameter becomes an equality test whatever its type, so a String value containing "%"
	''' is matched literally. With no parameters, all rows are returned.
	''' </summary>
	Friend Shared Function GetRecord( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsKit
		' Purpose : Gets a System.Data.DataSet comprising all records in the table
		'           [Kit] for all specified column values.
		' Declare default return value(s)
		Dim dsDs As clsDsKit = Nothing
		Try
			' Define array to hold WHERE clause predicates
			Dim aspPredicates As New List(Of String)
			' Initialize SQL statement string
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] " & _
			 "FROM [Kit]"
			' Loop through all specified parameters to identify the corresponding
			' columns, predicates, and values that are to be included in the statement
			For Each spParam As SqlParameter In aspParams
				' Parameter name must include a leading "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					' This is thrown inside the Try and wrapped by the general handler before the
					' connection opens.
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Add predicate to array of predicates
				aspPredicates.Add( _
				 "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
				 spParam.ParameterName)
			Next spParam
			' Define WHERE clause with predicates as conjunctions
			If aspPredicates.Count > 0 Then
				strSql &= " WHERE " & Join(aspPredicates.ToArray, " AND ")
			End If

			' Open connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				' Define command
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' Add parameters
					scCommand.Parameters.AddRange(aspParams)
					' Define a DataAdapter to fill DataSet
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Define DataSet
						dsDs = New clsDsKit
						' Fill DataSet table "Kit"
						sdaAdapter.Fill(dsDs, "Kit")
					End Using
				End Using
				' Close connection
				scConnection.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow trapping by Web pages
			Throw

		Catch ex As Exception
			' Return a System.ApplicationException to the caller
			Throw New ApplicationException( _
			 "clsDbKit.GetRecord: Error retrieving data from table ""Kit"": " & ex.Message, ex)
		End Try

		' Return DataSet
		Return dsDs
	End Function

	''' <summary>
	''' Uses the same predicate rules as GetDataSetLike: LIKE for String values and "=" otherwise.
	''' With no parameters, all rows are returned.
	''' </summary>
	Friend Overloads Shared Function GetRecordLike( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsKit
		' Purpose : Gets a System.Data.DataSet comprising all records in the table
		'           [Kit].  For each of the specified "like" parameters, a
		'           "LIKE" predicate is added to the WHERE clause.
		' Declare default return value(s)
		Dim dsDs As clsDsKit = Nothing
		Try
			' Define array to hold WHERE clause predicates
			Dim aspPredicates As New List(Of String)
			' Initialize SQL statement string
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] " & _
			 "FROM [Kit]"
			' Loop through all specified parameters to identify the corresponding
			' columns, predicates, and values that are to be included in the statement
			For Each spParam As SqlParameter In aspParams
				' Parameter name must include a leading "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					' This is thrown inside the Try and wrapped by the general handler before the
					' connection opens.
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Add predicate to array of predicates
				If TypeOf spParam.Value Is String Then
					' String values allow traling wildcard
					aspPredicates.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
					 spParam.ParameterName)
				Else
					' Otherwise, presume equality, as for other string comparisons,
					' values that match before the shorter is padded will evaluate
					' as matching.
					aspPredicates.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
					 spParam.ParameterName)
				End If
			Next spParam
			' Define WHERE clause with predicates as conjunctions
			If aspPredicates.Count > 0 Then
				strSql &= " WHERE " & Join(aspPredicates.ToArray, " AND ")
			End If

			' Open connection
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				' Define command
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' Add parameters
					scCommand.Parameters.AddRange(aspParams)
					' Define a DataAdapter to fill DataSet
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Define DataSet
						dsDs = New clsDsKit
						' Fill DataSet table "Kit"
						sdaAdapter.Fill(dsDs, "Kit")
					End Using
				End Using
				' Close connection
				scConnection.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow trapping by Web pages
			Throw

		Catch ex As Exception
			' Return a System.ApplicationException to the caller
			Throw New ApplicationException( _
			 "clsDbKit.GetRecord: Error retrieving data from table ""Kit"": " & ex.Message, ex)
		End Try

		' Return DataSet
		Return dsDs
	End Function
#End Region

#Region " DataRow Database Access Method "

	''' <summary>
	''' The connection belongs to the caller and is not disposed here. Fill opens a closed
	''' connection and closes it again, and it leaves an open one open. The whole table is read to
	''' keep one row, and with no ORDER BY the server decides which row comes first.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection) As clsDbKit.clsDrKit
		' Purpose : Gets a typed row holding the first record in the table
		'           [Kit].
		' Declare default return value(s)
		Dim drRow As clsDbKit.clsDrKit = Nothing
		Try
			' Initialize SQL statement string
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] " & _
			 "FROM [Kit]"

			' Define command
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' Define a DataAdapter to fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Define the DataTable
					Using dtDatatable As New clsDbKit.clsDtKit
						' Fill the DataTable
						sdaAdapter.Fill(dtDatatable)
						' With no rows, drRow stays Nothing, so callers must check for it.
						If dtDatatable.Rows.Count > 0 Then
							drRow = dtDatatable.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow trapping by Web pages
			Throw

		Catch ex As Exception
			' Return a System.ApplicationException to the caller
			Throw New ApplicationException( _
			 "clsDbKit.GetDataRow: Error retrieving data from table ""Kit"": " & ex.Message, ex)
		End Try

		Return drRow
	End Function

	''' <summary>
	''' Every parameter becomes an equality test, as in GetRecord. Of several matching rows, only
	''' the first in server order is returned, and no match returns Nothing.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDbKit.clsDrKit
		' Purpose : Gets a typed row holding the first record in the table
		'           [Kit] for all specified column values.
		' Declare default return value(s)
		Dim drRow As clsDbKit.clsDrKit = Nothing
		Try
			' Define array to hold WHERE clause predicates
			Dim aspPredicates As New List(Of String)
			' Initialize SQL statement string
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] " & _
			 "FROM [Kit]"
			' Loop through all specified parameters to identify the corresponding
			' columns, predicates, and values that are to be included in the statement
			For Each spParam As SqlParameter In aspParams
				' Parameter name must include a leading "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					' This is thrown inside the Try and wrapped by the general handler before the
					' command runs.
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Add predicate to array of predicates
				aspPredicates.Add( _
				 "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
				 spParam.ParameterName)
			Next spParam
			' Define WHERE clause with predicates as conjunctions
			If aspPredicates.Count > 0 Then
				strSql &= " WHERE " & Join(aspPredicates.ToArray, " AND ")
			End If

			' Define command
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' Add parameters
				scCommand.Parameters.AddRange(aspParams)
				' Define a DataAdapter to fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Define the DataTable
					Using dtDatatable As New clsDbKit.clsDtKit
						' Fill the DataTable
						sdaAdapter.Fill(dtDatatable)
						If dtDatatable.Rows.Count > 0 Then
							drRow = dtDatatable.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow trapping by Web pages
			Throw

		Catch ex As Exception
			' Return a System.ApplicationException to the caller
			Throw New ApplicationException( _
			 "clsDbKit.GetDataRow: Error retrieving data from table ""Kit"": " & ex.Message, ex)
		End Try

		Return drRow
	End Function

	''' <summary>
	''' String values get LIKE and other values get "=", as in GetDataSetLike. The method returns
	''' the first matching row in server order, or Nothing.
	''' </summary>
	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDbKit.clsDrKit
		' Purpose : Gets a typed row holding the first record in the table
		'           [Kit].  For each of the specified "like" parameters, a
		'           "LIKE" predicate is added to the WHERE clause.
		' Declare default return value(s)
		Dim drRow As clsDbKit.clsDrKit = Nothing
		Try
			' Define array to hold WHERE clause predicates
			Dim aspPredicates As New List(Of String)
			' Initialize SQL statement string
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] " & _
			 "FROM [Kit]"
			' Loop through all specified parameters to identify the corresponding
			' columns, predicates, and values that are to be included in the statement
			For Each spParam As SqlParameter In aspParams
				' Parameter name must include a leading "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					' This is thrown inside the Try and wrapped by the general handler before the
					' command runs.
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Add predicate to array of predicates
				If TypeOf spParam.Value Is String Then
					' String values allow traling wildcard
					aspPredicates.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
					 spParam.ParameterName)
				Else
					' Otherwise, presume equality, as for other string comparisons,
					' values that match before the shorter is padded will evaluate
					' as matching.
					aspPredicates.Add( _
					 "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
					 spParam.ParameterName)
				End If
			Next spParam
			' Define WHERE clause with predicates as conjunctions
			If aspPredicates.Count > 0 Then
				strSql &= " WHERE " & Join(aspPredicates.ToArray, " AND ")
			End If

			' Define command
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' Add parameters
				scCommand.Parameters.AddRange(aspParams)
				' Define a DataAdapter to fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Define the DataTable
					Using dtDatatable As New clsDbKit.clsDtKit
						' Fill the DataTable
						sdaAdapter.Fill(dtDatatable)
						If dtDatatable.Rows.Count > 0 Then
							drRow = dtDatatable.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow trapping by Web pages
			Throw

		Catch ex As Exception
			' Return a System.ApplicationException to the caller
			Throw New ApplicationException( _
			 "clsDbKit.GetDataRow: Error retrieving data from table ""Kit"": " & ex.Message, ex)
		End Try

		Return drRow
	End Function

	''' <summary>
	''' Returns the row whose ID equals intID, or Nothing when none does. The caller's connection is
	''' handled by Fill as described for the first GetDataRow.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Int32) As clsDbKit.clsDrKit
		' Purpose : Gets a typed row holding the record in the table
		'           [Kit] that matches the primary key.
		' Declare default return value(s)
		Dim drRow As clsDbKit.clsDrKit = Nothing
		Try
			' Initialize SQL statement string
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] " & _
			 "FROM [Kit] " & _
			 "WHERE [ID] = @ID"

			' Define command
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' Add parameters
				scCommand.Parameters.AddWithValue("@ID", intID)
				' Define a DataAdapter to fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Define the DataTable
					Using dtDatatable As New clsDbKit.clsDtKit
						' Fill the DataTable
						sdaAdapter.Fill(dtDatatable)
						If dtDatatable.Rows.Count > 0 Then
							drRow = dtDatatable.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow trapping by Web pages
			Throw

		Catch ex As Exception
			' Return a System.ApplicationException to the caller
			Throw New ApplicationException( _
			 "clsDbKit.GetDataRow: Error retrieving data from table ""Kit"": " & ex.Message, ex)
		End Try

		Return drRow
	End Function

#End Region

#Region " DataTable Database Access Method "

	''' <summary>
	''' Returns all rows in a new typed table. An empty [Kit] gives an empty table, not Nothing.
	''' Fill opens and closes the caller's connection only if it was closed.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection) As clsDbKit.clsDtKit
		' Purpose : Gets a typed DataTable comprising all records in the table
		'           [Kit].
		' Declare default return value(s)
		Dim dtDatatable As clsDbKit.clsDtKit = Nothing
		Try
			' Initialize SQL statement string
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] " & _
			 "FROM [Kit]"

			' Define command
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' Define a DataAdapter to fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Define the DataTable
					dtDatatable = New clsDbKit.clsDtKit
					' Fill the DataTable
					sdaAdapter.Fill(dtDatatable)
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow trapping by Web pages
			Throw

		Catch ex As Exception
			' Return a System.ApplicationException to the caller
			Throw New ApplicationException( _
			 "clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & ex.Message, ex)
		End Try

		Return dtDatatable
	End Function

	''' <summary>
	''' The order list is checked before the command is created, so an invalid list never reaches
	''' the server.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection) As clsDbKit.clsDtKit
		' Purpose : Gets a typed DataTable comprising all records in the table
		'           [Kit].
		' Declare default return value(s)
		Dim dtDatatable As clsDbKit.clsDtKit = Nothing
		Try
			' Initialize SQL statement string
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] " & _
			 "FROM [Kit] " & _
			 "ORDER BY " & CheckOrderBy(strOrderBy)

			' Define command
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' Define a DataAdapter to fill the DataTable
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Define the DataTable
					dtDatatable = New clsDbKit.clsDtKit
					' Fill the DataTable
					sdaAdapter.Fill(dtDatatable)
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Allow trapping by Web pages
			Throw

		Catch ex As Exception
			' Return a System.ApplicationException to the caller
			Throw New ApplicationException( _
			 "clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & ex.Message, ex)
		End Try

		Return dtDatatable
	End Function

#End Region

#Region " ORDER BY Validation "

	''' <summary>
	''' Accepts a comma-separated list of terms. Each term is one [Kit] column, bracketed or not,
	''' with an optional ASC or DESC. The caller's text is returned unchanged so it can follow ORDER
	''' BY. Any other term throws, and every caller builds its statement inside its own Try, so the
	''' error arrives wrapped before a connection opens.
	''' </summary>
	Private Shared Function CheckOrderBy( _
	 ByVal strOrderBy As String) As String
		' Purpose : Permits only the table's columns, each optionally followed
		'           by ASC or DESC, in an ORDER BY clause.
		Dim astrColumns() As String = _
		 {"ID", "KitItemID", "ComponentItemID", "Quantity", "DBTimeStamp"}
		' Each comma-delimited piece is checked as its own term, so "ID," leaves a trailing empty
		' term and fails. An empty argument also yields one empty term and fails.
		For Each strTerm As String In Split(strOrderBy, ",")
			' Only spaces separate words, and runs of spaces are dropped, so "KitItemID   DESC"
			' still gives two words.
			Dim astrWords() As String = _
			 Trim(strTerm).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
			' A term must have one or two words: "Quantity DESC, ID" passes, while "Quantity DESC
			' NULLS" has three words and fails.
			Dim blnValid As Boolean = astrWords.Length >= 1 AndAlso astrWords.Length <= 2
			If blnValid Then
				' Brackets are stripped only for the comparison. The returned text keeps them, so
				' "[Quantity] ASC" is sent as written.
				Dim strColumn As String = astrWords(0).Trim("["c, "]"c)
				' The column match ignores case, so "kititemid" passes.
				blnValid = Array.Exists(astrColumns, _
				 Function(strName As String) String.Equals(strName, strColumn, StringComparison.OrdinalIgnoreCase))
			End If
			' A second word, when present, must be ASC or DESC in any case.
			If blnValid AndAlso astrWords.Length = 2 Then
				blnValid = String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse _
				 String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)
			End If
			If Not blnValid Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If
		Next strTerm
		' Every term in this text has passed the checks above.
		Return strOrderBy
	End Function

#End Region

End Class
