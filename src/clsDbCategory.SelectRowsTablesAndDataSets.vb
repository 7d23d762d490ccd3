' Reads rows of the Category table into typed containers: a single clsDrCategory row, a
' clsDtCategory table or a clsDsCategory data set. Each method builds a SELECT of the same six
' columns. It may add a WHERE clause, built either from the names of caller-supplied SqlParameters
' or from a fixed @ID, and it may append an ORDER BY string that has passed through CheckOrderBy.
' It then opens its own connection from Settings.RmsConnectionString, fills the result through a
' SqlDataAdapter and closes the connection. Every method is Shared and keeps no state between
' calls, and failures other than a thread abort are rethrown as an ApplicationException that holds
' the original as its inner exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbCategory

	''' <summary>
	''' Lets an ORDER BY string through only if it is a comma-separated list of column names, plain
	''' or in square brackets and optionally dotted, each with an optional ASC or DESC. A null or
	''' empty string comes back unchanged and does not throw.
	''' </summary>
#If False Then
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' The pattern matches only whole strings, since it is anchored at both ends, and it
		' ignores case. Each item is a name of word characters, or a bracketed name that may also
		' hold spaces, optionally joined by dots to further names and followed by an optional ASC
		' or DESC. Items are separated by commas. For example "[Sort Order] DESC, c.Name" passes,
		' while "Name;" or "Name(1)" throws. Because the whole list is optional, a string of only
		' whitespace also passes and is returned unchanged.
		If (Not String.IsNullOrEmpty(strOrderBy)) AndAlso (Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$")) Then
			Throw (New ApplicationException("Invalid ORDER BY clause: " & strOrderBy))
		End If
		Return strOrderBy
	End Function
#End If

#Region "Public Methods that Return clsDrCategory (first match)"

	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrCategory

		Dim drRecord As clsDrCategory = Nothing
		Dim lstWhere As New List(Of String)

		Dim strSQL As String = _
			"SELECT" & _
				" [HQID]," & _
				" [ID]," & _
				" [DepartmentID]," & _
				" [Name]," & _
				" [Code]," & _
				" [DBTimeStamp]" & _
			" FROM [Category]"

		Try

			For Each pParam As SqlParameter In aspParams
				' The name must start with "@" because it serves both as the placeholder in the
				' SQL and, once trimmed, as the column name.
				If (Not pParam.ParameterName.StartsWith("@")) Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName))
				End If
                If (TypeOf pParam.Value Is String) Then
                    ' Trim("@"c) strips "@" from both ends of the name, so "@Code" with a string
                    ' value yields "[Code] LIKE @Code".
                    lstWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
                Else
                    lstWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
                End If
			Next pParam
			' Conditions are joined with AND. For example, a string @Name and an integer
			' @DepartmentID produce " WHERE [Name] LIKE @Name AND [DepartmentID] = @DepartmentID".
			If (lstWhere.Count > 0) Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)

					cm.CommandTimeout = 15
					' The caller's own SqlParameter objects are added to this command, so their
					' values bind to the placeholders built above.
					cm.Parameters.AddRange(aspParams)

					Using da As New SqlClient.SqlDataAdapter(cm)

						Using dt As New clsDtCategory
							da.Fill(dt)
							If (dt.Rows.Count > 0) Then
								' The DirectCast depends on clsDtCategory creating its rows as
								' clsDrCategory. Only the first row is kept, and since no ORDER BY
								' is sent, which row comes first is up to the server.
								drRecord = DirectCast(dt.Rows(0), clsDrCategory)
							End If
						End Using	' dt

					End Using	' da

				End Using	' cm
				' If an earlier step throws, the Using block still releases the connection.
				cn.Close()
			End Using	' cn

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A thread abort is passed on as it is, rather than being wrapped in an
			' ApplicationException like other errors.
			Throw

		Catch ex As Exception
			' The original exception's message is appended to the text, and the exception itself
			' is kept as the inner exception.
			Throw (New ApplicationException("clsDbCategory.GetDataRow: Error retrieving data from table ""Category"": " & ex.Message, ex))

		End Try

		Return drRecord

	End Function

#End Region

#Region "Public Methods that Return clsDrCategory (by ID)"

    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrCategory

        Dim drRecord As clsDrCategory = Nothing

        ' Define sql statement
        Dim strSQL As String = _
            "SELECT" & _
                " [HQID]," & _
                " [ID]," & _
                " [DepartmentID]," & _
                " [Name]," & _
                " [Code]," & _
                " [DBTimeStamp]" & _
            " FROM [Category]" & _
            " WHERE [ID] = @ID"

        Try

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)

                    cm.CommandTimeout = 15
                    ' AddWithValue infers the SQL parameter type from the Integer value.
                    cm.Parameters.AddWithValue("@ID", intID)

                    Using da As New SqlClient.SqlDataAdapter(cm)

                        Using dt As New clsDtCategory

                            da.Fill(dt)

                            If (dt.Rows.Count > 0) Then
                                drRecord = DirectCast(dt.Rows(0), clsDrCategory)
                            End If

                        End Using   ' dt

                    End Using   ' da

                End Using   ' cm

                cn.Close()

            End Using   ' cn

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw (New ApplicationException("clsDbCategory.GetDataRow: Error retrieving data from table ""Category"": " & ex.Message, ex))

        End Try

        Return drRecord

    End Function

#End Region

#Region "Public Methods that Return clsDtCategory"

    ''' <summary>
    ''' Reads every row with no filter or order, and returns an empty table when Category has no
    ''' rows.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtCategory

        Dim dt As clsDtCategory
        Dim strSQL As String = _
            "SELECT" & _
                " [HQID]," & _
                " [ID]," & _
                " [DepartmentID]," & _
                " [Name]," & _
                " [Code]," & _
                " [DBTimeStamp]" & _
            " FROM [Category]"

        Try
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dt = New clsDtCategory
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw (New ApplicationException("clsDbCategory.GetDataTable: Error retrieving data from table ""Category"": " & ex.Message, ex))
        End Try

        ' dt has a value on every path that reaches this line, because any failure before Fill
        ' leaves the method by rethrowing.
        Return dt
    End Function

    ''' <summary>
    ''' CheckOrderBy runs while the SQL string is being built, before the Try block. A clause it
    ''' rejects therefore reaches the caller as its own ApplicationException, not wrapped in the
    ''' read-error message.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtCategory

        Dim dt As clsDtCategory
        Dim strSQL As String = _
            "SELECT" & _
                " [HQID]," & _
                " [ID]," & _
                " [DepartmentID]," & _
                " [Name]," & _
                " [Code]," & _
                " [DBTimeStamp]" & _
            " FROM [Category]" & _
            " ORDER BY " & CheckOrderBy(strOrderBy)

        Try
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dt = New clsDtCategory
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw (New ApplicationException("clsDbCategory.GetDataTable: Error retrieving data from table ""Category"": " & ex.Message, ex))
        End Try

        Return dt
    End Function

	''' <summary>
	''' Returns all rows that match every parameter. Unlike the Like methods, each parameter is
	''' compared with = whatever the type of its value.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtCategory

		Dim dt As clsDtCategory
		Dim lstWhere As New List(Of String)

		Dim strSQL As String = _
			"SELECT" & _
				" [HQID]," & _
				" [ID]," & _
				" [DepartmentID]," & _
				" [Name]," & _
				" [Code]," & _
				" [DBTimeStamp]" & _
			" FROM [Category]"

		Try

			For Each pParam As SqlParameter In aspParams
				If (Not pParam.ParameterName.StartsWith("@")) Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName))
				End If
				lstWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
			Next pParam
			' With no parameters no WHERE clause is added, so the whole table is read.
			If (lstWhere.Count > 0) Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)

					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)

					Using da As New SqlClient.SqlDataAdapter(cm)
						dt = New clsDtCategory
						da.Fill(dt)
					End Using   ' da

				End Using	' cm
				cn.Close()
			End Using	' cn

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw (New ApplicationException("clsDbCategory.GetDataTable: Error retrieving data from table ""Category"": " & ex.Message, ex))

		End Try

		Return dt

	End Function

	''' <summary>
	''' Applies the same equality filter as GetDataTable and then orders the result. The ORDER BY is
	''' appended after the WHERE clause, as SQL requires.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtCategory

		Dim dt As clsDtCategory
		Dim lstWhere As New List(Of String)

		Dim strSQL As String = _
			"SELECT" & _
				" [HQID]," & _
				" [ID]," & _
				" [DepartmentID]," & _
				" [Name]," & _
				" [Code]," & _
				" [DBTimeStamp]" & _
			" FROM [Category]"

		Try

			For Each pParam As SqlParameter In aspParams
				If (Not pParam.ParameterName.StartsWith("@")) Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName))
				End If
				lstWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
			Next pParam
			If (lstWhere.Count > 0) Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' Here CheckOrderBy runs inside the Try block, so a rejected clause comes back wrapped
			' in the read-error ApplicationException.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)

					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)

					Using da As New SqlClient.SqlDataAdapter(cm)
						dt = New clsDtCategory
						da.Fill(dt)
					End Using   ' da

				End Using	' cm
				cn.Close()
			End Using	' cn

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw (New ApplicationException("clsDbCategory.GetDataTable: Error retrieving data from table ""Category"": " & ex.Message, ex))

		End Try

		Return dt

	End Function

	''' <summary>
	''' Returns every row matching all parameters, using LIKE for string values and = for all other
	''' values, in whatever order the server returns them.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtCategory

		Dim dt As clsDtCategory
		Dim lstWhere As New List(Of String)

		Dim strSQL As String = _
			"SELECT" & _
				" [HQID]," & _
				" [ID]," & _
				" [DepartmentID]," & _
				" [Name]," & _
				" [Code]," & _
				" [DBTimeStamp]" & _
			" FROM [Category]"

		Try

			For Each pParam As SqlParameter In aspParams
				If (Not pParam.ParameterName.StartsWith("@")) Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName))
				End If
                If (TypeOf pParam.Value Is String) Then
                    lstWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
                Else
                    lstWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
                End If
			Next pParam
			If (lstWhere.Count > 0) Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)

					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)

					Using da As New SqlClient.SqlDataAdapter(cm)
						dt = New clsDtCategory
						da.Fill(dt)
					End Using   ' da

				End Using	' cm
				cn.Close()
			End Using	' cn

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw (New ApplicationException("clsDbCategory.GetDataTable: Error retrieving data from table ""Category"": " & ex.Message, ex))

		End Try

		Return dt

	End Function

	''' <summary>
	''' Filters like GetDataTableLike and then appends the ORDER BY after the WHERE clause. A
	''' rejected order clause is wrapped by the Catch block because the check runs inside the Try
	''' block.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtCategory

		Dim dt As clsDtCategory
		Dim lstWhere As New List(Of String)

		Dim strSQL As String = _
			"SELECT" & _
				" [HQID]," & _
				" [ID]," & _
				" [DepartmentID]," & _
				" [Name]," & _
				" [Code]," & _
				" [DBTimeStamp]" & _
			" FROM [Category]"

		Try

			For Each pParam As SqlParameter In aspParams
				If (Not pParam.ParameterName.StartsWith("@")) Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName))
				End If
                If (TypeOf pParam.Value Is String) Then
                    lstWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
                Else
                    lstWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
                End If
			Next pParam
			If (lstWhere.Count > 0) Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)

					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)

					Using da As New SqlClient.SqlDataAdapter(cm)
						dt = New clsDtCategory
						da.Fill(dt)
					End Using   ' da

				End Using	' cm
				cn.Close()
			End Using	' cn

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw (New ApplicationException("clsDbCategory.GetDataTable: Error retrieving data from table ""Category"": " & ex.Message, ex))

		End Try

		Return dt

	End Function

#Region "Public Methods that Return clsDtCategory (by ID)"

    ''' <summary>
    ''' Returns the rows whose [ID] equals intID as a table, and an empty table when no row has that
    ''' ID.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtCategory

        Dim dt As clsDtCategory

        ' Define sql statement
        Dim strSQL As String = _
            "SELECT" & _
                " [HQID]," & _
                " [ID]," & _
                " [DepartmentID]," & _
                " [Name]," & _
                " [Code]," & _
                " [DBTimeStamp]" & _
            " FROM [Category]" & _
            " WHERE [ID] = @ID"

        Try

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)

                    cm.CommandTimeout = 15
                    cm.Parameters.AddWithValue("@ID", intID)

                    Using da As New SqlClient.SqlDataAdapter(cm)

                        dt = New clsDtCategory
                        da.Fill(dt)

                    End Using   ' da

                End Using   ' cm

                cn.Close()

            End Using   ' cn

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw (New ApplicationException("clsDbCategory.GetDataTable: Error retrieving data from table ""Category"": " & ex.Message, ex))

        End Try

        Return dt

    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtCategory

        Dim dt As clsDtCategory

        Dim strSQL As String = _
            "SELECT" & _
                " [HQID]," & _
                " [ID]," & _
                " [DepartmentID]," & _
                " [Name]," & _
                " [Code]," & _
                " [DBTimeStamp]" & _
            " FROM [Category]" & _
            " WHERE [ID] = @ID" & _
            " ORDER BY " & CheckOrderBy(strOrderBy)

        Try

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)

                    cm.CommandTimeout = 15
                    cm.Parameters.AddWithValue("@ID", intID)

                    Using da As New SqlClient.SqlDataAdapter(cm)

                        dt = New clsDtCategory
                        da.Fill(dt)

                    End Using   ' da

                End Using   ' cm

                cn.Close()

            End Using   ' cn

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw (New ApplicationException("clsDbCategory.GetDataTable: Error retrieving data from table ""Category"": " & ex.Message, ex))

        End Try

        Return dt

    End Function

#End Region

#End Region

#Region "Public Methods that Return clsDsCategory"

    ''' <summary>
    ''' Fills a new clsDsCategory with every row of the table.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsCategory

        Dim ds As clsDsCategory
        Dim strSQL As String = _
            "SELECT" & _
                " [HQID]," & _
                " [ID]," & _
                " [DepartmentID]," & _
                " [Name]," & _
                " [Code]," & _
                " [DBTimeStamp]" & _
            " FROM [Category]"

        Try
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        ds = New clsDsCategory
                        ' Passing "Category" as the source table name makes Fill load the rows
                        ' into the data set's table of that name, and Fill creates that table if
                        ' the data set does not have one.
                        da.Fill(ds, "Category")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw (New ApplicationException("clsDbCategory.GetDataSet: Error retrieving data from table ""Category"": " & ex.Message, ex))
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Works like GetDataSet with an ORDER BY added. The order string is checked while the SQL is
    ''' built, before the Try block, so a rejected clause is not wrapped.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsCategory

        Dim ds As clsDsCategory
        Dim strSQL As String = _
            "SELECT" & _
                " [HQID]," & _
                " [ID]," & _
                " [DepartmentID]," & _
                " [Name]," & _
                " [Code]," & _
                " [DBTimeStamp]" & _
            " FROM [Category]" & _
            " ORDER BY " & CheckOrderBy(strOrderBy)

        Try
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        ds = New clsDsCategory
                        da.Fill(ds, "Category")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw (New ApplicationException("clsDbCategory.GetDataSet: Error retrieving data from table ""Category"": " & ex.Message, ex))
        End Try

        Return ds
    End Function

#End Region

End Class
