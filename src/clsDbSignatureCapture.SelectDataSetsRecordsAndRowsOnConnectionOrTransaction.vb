' Reads rows of the SignatureCapture table into the typed data set clsDsSignatureCapture, or a
' single typed row clsDrSignatureCapture, through shared functions that differ only in how the
' query is filtered, sorted and run. Each one starts from the same fixed SELECT column list, adds
' an optional WHERE clause built from the names of the SqlParameter objects passed in, and for the
' Sort variants an ORDER BY that must pass a pattern check first. It then fills the result with a
' SqlDataAdapter. The Like variants compare string-valued parameters with LIKE and all others with
' =. Any failure inside a function comes back as an ApplicationException wrapping the original
' error.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSignatureCapture

	#Region "GetDataSet Methods"

	''' -------------------------------------------------------------------------------------------------
	''' <summary>   Gets a data set. </summary>
	''' <param name="scConnection"> The connection. </param>
	''' <param name="aspParams">    Array of parameters. </param>
	''' <returns>   The data set. </returns>
	''' -------------------------------------------------------------------------------------------------

	Friend Shared Function GetDataSet( _
			ByVal scConnection As SqlConnection, _
			ByVal ParamArray aspParams() As SqlParameter _
			) As clsDsSignatureCapture

		' Everything in the body, including the parameter-name check below, sits inside this Try,
		' so callers only ever see the wrapped ApplicationException, except for a thread abort.
		Try

			'	'	'	'	'

			Dim aList As New List(Of String)
			' All functions in this class select these same seven columns in this order, so the
			' typed data set and row classes can map them by name.
			Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth]" &
					", [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"

			Dim sp As SqlParameter
			' Each parameter becomes one equality test, and its name doubles as the column name.
			' An explicit Nothing for the array makes For Each throw, and that error is wrapped
			' like any other.
			For Each sp In aspParams
				' The name must carry the leading '@' because the same text is used both as the
				' SQL placeholder and, with the '@' removed, as the column name.
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Trim strips every leading and trailing '@', so a parameter named "@StoreID"
				' produces "[StoreID] = @StoreID".
				aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			' With no parameters the list stays empty, no WHERE is added, and every row of the
			' table is returned. Two parameters, for example, give "WHERE [StoreID] = @StoreID AND
			' [TenderEntryID] = @TenderEntryID".
			If aList.Count > 0 Then
				strSql &= " WHERE " & Join(aList.ToArray, " AND ")
			End If

			' SqlDataAdapter.Fill opens the connection if it is closed and closes it again
			' afterwards, but an already open connection is left open, so the caller keeps
			' ownership of its state.
			Using sqlCmd As New SqlCommand(strSql, scConnection)
				sqlCmd.CommandTimeout = 15
				' A SqlParameter can belong to only one SqlParameterCollection at a time, so the
				' same parameter objects cannot be added to a second command while they are still
				' held by this one.
				sqlCmd.Parameters.AddRange(aspParams)

				Using sqlDA As New SqlDataAdapter(sqlCmd)
					Dim ds As New clsDsSignatureCapture
					' The rows land in the data set's table named "SignatureCapture", which is the
					' name callers read them back from.
					sqlDA.Fill(ds, "SignatureCapture")

					Return ds

				End Using	'	sqlDA As New SqlDataAdapter(sqlCmd)
			End Using	'	sqlCmd As New SqlCommand(strSql, scConnection)

			'	'	'	'	'

		Catch ex As System.Threading.ThreadAbortException
			' The abort is rethrown unchanged so it is not wrapped; the runtime raises it again at
			' the end of the catch in any case.
			Throw
		Catch ex As Exception
			' The original exception stays attached as InnerException, and its message is copied
			' into the new one, so the database error text is kept.
			Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving" _
					& " data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

	End Function	'	Function GetDataSet( _

	''' <summary>
	''' Same filtering as GetDataSet, with the caller's text appended as the ORDER BY clause. The
	''' text is checked first because it goes straight into the SQL rather than through a parameter.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal ParamArray aspParams() As SqlParameter _
			) As clsDsSignatureCapture

		Try

			'	'	'	'	'

			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth]" &
					", [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"

			Dim sp As SqlParameter
			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If aList.Count > 0 Then
				strSql &= " WHERE " & Join(aList.ToArray, " AND ")
			End If

			' The pattern accepts only a comma-separated list of plain or bracketed names,
			' optionally dotted, each with an optional ASC or DESC, in any letter case. "[StoreID]
			' desc, ID" passes. An empty string, a function call such as LEN(ID), or a semicolon
			' fails. Nothing makes IsMatch throw, and that error is wrapped.
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If
			' ORDER BY is appended after the WHERE clause so the finished statement keeps valid
			' SQL clause order.
			strSql &= " ORDER BY " & strOrderBy

			Using sqlCmd As New SqlCommand(strSql, scConnection)
				sqlCmd.CommandTimeout = 15
				sqlCmd.Parameters.AddRange(aspParams)

				Using sqlDA As New SqlDataAdapter(sqlCmd)
					Dim ds As New clsDsSignatureCapture
					sqlDA.Fill(ds, "SignatureCapture")

					Return ds

				End Using	'	sqlDA As New SqlDataAdapter(sqlCmd)
			End Using	'	sqlCmd As New SqlCommand(strSql, scConnection)

            '	'	'	'	'

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving" _
                    & " data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

    End Function    '   Function GetDataSetSort( _

    ''' <summary>
    ''' Like GetDataSet, except that string-valued parameters are matched with LIKE, so the caller
    ''' puts any wildcards such as '%' in the parameter value itself.
    ''' </summary>
    Friend Shared Function GetDataSetLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDsSignatureCapture

        Try

            '   '   '   '   '

            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth]" &
                    ", [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"

            Dim sp As SqlParameter
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The choice depends on the runtime type of Value. A String such as "12%" gives
                ' "[StoreID] LIKE @StoreID", while an Integer, DBNull or Nothing value gives "=".
                If TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If aList.Count > 0 Then
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)

                Using sqlDA As New SqlDataAdapter(sqlCmd)
                    Dim ds As New clsDsSignatureCapture
                    sqlDA.Fill(ds, "SignatureCapture")

                    Return ds

                End Using   '   sqlDA As New SqlDataAdapter(sqlCmd)
            End Using   '   sqlCmd As New SqlCommand(strSql, scConnection)

            '   '   '   '   '

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving" _
                    & " data from table ""SignatureCapture"": " & ex.Message, ex)
        End Try

    End Function    '   Function GetDataSetLike( _

    ''' <summary>
    ''' Combines the LIKE filtering of GetDataSetLike with the checked ORDER BY of GetDataSetSort.
    ''' The filter is built first and the sort is appended last.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDsSignatureCapture

        Try

            '   '   '   '   '

            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth]" &
                    ", [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"

            Dim sp As SqlParameter
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                If TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If aList.Count > 0 Then
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            ' Same pattern check as the other Sort functions; a failing clause throws before any
            ' command is created.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            strSql &= " ORDER BY " & strOrderBy

            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)

                Using sqlDA As New SqlDataAdapter(sqlCmd)
                    Dim ds As New clsDsSignatureCapture
                    sqlDA.Fill(ds, "SignatureCapture")

                    Return ds

                End Using   '   sqlDA As New SqlDataAdapter(sqlCmd)
            End Using   '   sqlCmd As New SqlCommand(strSql, scConnection)

            '   '   '   '   '

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving" _
                    & " data from table ""SignatureCapture"": " & ex.Message, ex)
        End Try

    End Function    '   Function GetDataSetLikeSort( _

    ''' <summary>
    ''' Overload that filters on the ID column alone and still returns a full data set, which holds
    ''' zero or one row when ID values are unique.
    ''' </summary>
    Friend Shared Function GetDataSet( _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Integer _
			) As clsDsSignatureCapture

		Try

			'	'	'	'	'

			Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth]" &
					", [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]" &
					" WHERE [ID] = @ID"

			Using sqlCmd As New SqlCommand(strSql, scConnection)
				sqlCmd.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int.
				sqlCmd.Parameters.AddWithValue("@ID", intID)

				Using sqlDA As New SqlDataAdapter(sqlCmd)
					Dim ds As New clsDsSignatureCapture
					sqlDA.Fill(ds, "SignatureCapture")

					Return ds

				End Using	'	sqlDA As New SqlDataAdapter(sqlCmd)
			End Using	'	sqlCmd As New SqlCommand(strSql, scConnection)

			'	'	'	'	'

		Catch ex As System.Threading.ThreadAbortException
			Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving" _
                    & " data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

    End Function    '   Function GetDataSet( _

    ''' <summary>
    ''' ID lookup with a caller-supplied sort. The ORDER BY text is checked before the SQL string is
    ''' even built.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Integer _
            ) As clsDsSignatureCapture

        Try

            '   '   '   '   '

            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' The validated clause is concatenated directly after the fixed ID filter.
            Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth]" &
                    ", [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]" &
                    " WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddWithValue("@ID", intID)

                Using sqlDA As New SqlDataAdapter(sqlCmd)
                    Dim ds As New clsDsSignatureCapture
                    sqlDA.Fill(ds, "SignatureCapture")

                    Return ds

                End Using   '   sqlDA As New SqlDataAdapter(sqlCmd)
            End Using   '   sqlCmd As New SqlCommand(strSql, scConnection)

            '   '   '   '   '

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving" _
                    & " data from table ""SignatureCapture"": " & ex.Message, ex)
        End Try

    End Function    '   Function GetDataSetSort( _

    #End Region	'	GetDataSet Methods

    #Region "GetRecord Methods"

	''' -------------------------------------------------------------------------------------------------
	''' <summary>   Gets a record. </summary>
	''' <param name="scConnection"> The connection. </param>
	''' <param name="intID">        Identifier for the int. </param>
	''' <returns>   The record. </returns>
	''' -------------------------------------------------------------------------------------------------

	Friend Shared Function GetRecord( _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Integer _
			) As clsDsSignatureCapture

		' Same query and result as the ID overload of GetDataSet, but any error message names
		' GetRecord.
		Try

			'	'	'	'	'

			Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth]" &
					", [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]" &
					" WHERE [ID] = @ID"

			Using sqlCmd As New SqlCommand(strSql, scConnection)
				sqlCmd.CommandTimeout = 15
				sqlCmd.Parameters.AddWithValue("@ID", intID)

				Using sqlDA As New SqlDataAdapter(sqlCmd)
					Dim ds As New clsDsSignatureCapture
					sqlDA.Fill(ds, "SignatureCapture")

					Return ds

				End Using	'	sqlDA As New SqlDataAdapter(sqlCmd)
			End Using	'	sqlCmd As New SqlCommand(strSql, scConnection)

			'	'	'	'	'

		Catch ex As System.Threading.ThreadAbortException
			Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSignatureCapture.GetRecord: Error retrieving" _
                    & " data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

    End Function    '   Function GetRecord( _

    ''' <summary>
    ''' Same WHERE building as GetDataSet with parameters; the result is the whole data set, not a
    ''' single row.
    ''' </summary>
    Friend Shared Function GetRecord( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDsSignatureCapture

        Try

            '   '   '   '   '

            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth]" &
                    ", [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"

            Dim sp As SqlParameter
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If aList.Count > 0 Then
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)

                Using sqlDA As New SqlDataAdapter(sqlCmd)
                    Dim ds As New clsDsSignatureCapture
                    sqlDA.Fill(ds, "SignatureCapture")

                    Return ds

                End Using   '   sqlDA As New SqlDataAdapter(sqlCmd)
            End Using   '   sqlCmd As New SqlCommand(strSql, scConnection)

            '   '   '   '   '

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSignatureCapture.GetRecord: Error retrieving" _
                    & " data from table ""SignatureCapture"": " & ex.Message, ex)
        End Try

    End Function    '   Function GetRecord( _

    ''' <summary>
    ''' LIKE-capable counterpart of the parameter overload of GetRecord, built the same way as
    ''' GetDataSetLike.
    ''' </summary>
    Friend Shared Function GetRecordLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDsSignatureCapture

        Try

            '   '   '   '   '

            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth]" &
                    ", [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"

            Dim sp As SqlParameter
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' String values get LIKE and every other value gets =, exactly as in
                ' GetDataSetLike.
                If TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If aList.Count > 0 Then
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)

                Using sqlDA As New SqlDataAdapter(sqlCmd)
                    Dim ds As New clsDsSignatureCapture
                    sqlDA.Fill(ds, "SignatureCapture")

                    Return ds

                End Using   '   sqlDA As New SqlDataAdapter(sqlCmd)
            End Using   '   sqlCmd As New SqlCommand(strSql, scConnection)

            '   '   '   '   '

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSignatureCapture.GetRecord: Error retrieving" _
                    & " data from table ""SignatureCapture"": " & ex.Message, ex)
        End Try

    End Function    '   Function GetRecordLike( _

    #End Region	'	GetRecord Methods

	#Region "GetDataRow Methods"

	''' -------------------------------------------------------------------------------------------------
	'''	<summary>	Gets the first row from the table. </summary>
	'''	<param name="scConnection">	The connection to be opened to the database. </param>
	'''	<param name="stTransaction"> 	The transaction to be used. </param>
	'''	<returns>	The record, or Nothing if no record was found. </returns>
	'''	-------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataRow( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction _
			) As clsDrSignatureCapture

		' Stays Nothing unless a row is found, and that Nothing is what callers receive for an
		' empty result.
		Dim drResult As clsDrSignatureCapture = Nothing

		Try

			'	'	'	'	'

			Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth]" &
					", [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"

			' The transaction is handed to the command because SqlClient requires a command on a
			' connection with a pending local transaction to be enlisted in it; Nothing is
			' accepted when no transaction is open.
			Using sqlCmd As New SqlCommand(strSql, scConnection, stTransaction)
				sqlCmd.CommandTimeout = 15

				Using sqlDA As New SqlDataAdapter(sqlCmd)
					Using dt As New clsDtSignatureCapture
						' Filling a standalone typed table instead of a data set, so the row can
						' be cast to the typed row class.
						sqlDA.Fill(dt)

						' The query has no ORDER BY, so which row comes first depends on the order
						' the server returns; all other rows are discarded.
						If dt.Rows.Count > 0 Then
							drResult = DirectCast(dt.Rows(0), clsDrSignatureCapture)
						End If

					End Using	'	dt As New clsDtSignatureCapture
				End Using	'	sqlDA As New SqlDataAdapter(sqlCmd)
			End Using	'	sqlCmd As New SqlCommand(strSql, scConnection)

			'	'	'	'	'

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSignatureCapture.GetDataRow: Error retrieving" _
                    & " data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

		' The return sits after the Try block, so every path that does not throw ends here with
		' either the row or Nothing.
		Return drResult

	End Function	'	Function GetDataRow( _

	''' -------------------------------------------------------------------------------------------------
	''' <summary>
	'''		Gets a data row. </summary>
	''' <param name="scConnection">
	'''		The connection to be opened to the database. </param>
	''' <param name="stTransaction">
	'''		The transaction to be used. </param>
	''' <param name="aspParams">
	'''		Array of parameters. </param>
	''' <returns>
	'''		The data row, or Nothing if no data row was found. </returns>
	''' -------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataRow( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams() As SqlParameter _
			) As clsDrSignatureCapture

		' Defaults to Nothing, which is returned when the filter matches no row.
		Dim drResult As clsDrSignatureCapture = Nothing

		Try

			'	'	'	'	'

			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth]" &
					", [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"

			Dim sp As SqlParameter
			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
					aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If aList.Count > 0 Then
				strSql &= " WHERE " & Join(aList.ToArray, " AND ")
			End If

			' Same transaction handling as the parameterless overload; the parameters are added
			' after the command is bound to it.
			Using sqlCmd As New SqlCommand(strSql, scConnection, stTransaction)
				sqlCmd.CommandTimeout = 15
				sqlCmd.Parameters.AddRange(aspParams)

				Using sqlDA As New SqlDataAdapter(sqlCmd)
					Using dt As New clsDtSignatureCapture
						sqlDA.Fill(dt)

						' With several matching rows only the first returned is kept, so callers
						' needing a unique match should filter on unique columns.
						If dt.Rows.Count > 0 Then
							drResult = DirectCast(dt.Rows(0), clsDrSignatureCapture)
						End If

					End Using	'	dt As New clsDtSignatureCapture
				End Using	'	sqlDA As New SqlDataAdapter(sqlCmd)
			End Using	'	sqlCmd As New SqlCommand(strSql, scConnection)

			'	'	'	'	'

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSignatureCapture.GetDataRow: Error retrieving" _
                    & " data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

		Return drResult

	End Function	'	Function GetDataRow( _

	''' -------------------------------------------------------------------------------------------------
	''' <summary>
	'''		GetDataRowLike. </summary>
	''' <param name="scConnection">
	'''		The connection. </param>
	''' <param name="stTransaction">
	'''		The transaction to be used. </param>
	''' <param name="aspParams">
	'''		Array of parameters. </param>
	''' <returns>
	'''		The data row, or Nothing if no data row was found. </returns>
	''' -------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataRowLike( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams() As SqlParameter _
			) As clsDrSignatureCapture

		' Nothing here means no row matched any of the LIKE or = conditions.
		Dim drResult As clsDrSignatureCapture = Nothing

		Try

			'	'	'	'	'

			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth]" &
					", [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"

			Dim sp As SqlParameter
			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Same type test as the other Like functions; the wildcard text comes from the
				' parameter value, not from the SQL.
				If TypeOf sp.Value Is String Then
						aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
						aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If aList.Count > 0 Then
				strSql &= " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using sqlCmd As New SqlCommand(strSql, scConnection, stTransaction)
				sqlCmd.CommandTimeout = 15
				sqlCmd.Parameters.AddRange(aspParams)

				Using sqlDA As New SqlDataAdapter(sqlCmd)
					Using dt As New clsDtSignatureCapture
						sqlDA.Fill(dt)

						If dt.Rows.Count > 0 Then
							' The cast succeeds because clsDtSignatureCapture creates its rows as
							' clsDrSignatureCapture.
							drResult = DirectCast(dt.Rows(0), clsDrSignatureCapture)
						End If

					End Using	'	dt As New clsDtSignatureCapture
				End Using	'	sqlDA As New SqlDataAdapter(sqlCmd)
			End Using	'	sqlCmd As New SqlCommand(strSql, scConnection)

			'	'	'	'	'

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSignatureCapture.GetDataRow: Error retrieving" _
                    & " data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

		' Returns the first matching row, or Nothing when the table came back empty.
		Return drResult

	End Function	'	Function GetDataRowLike( _

	#End Region	'	GetDataRow Methods

End Class	'	Class clsDbSignatureCapture
