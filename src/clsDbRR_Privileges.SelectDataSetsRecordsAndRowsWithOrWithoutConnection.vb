' Reads rows of the RR_Privileges table into a typed dataset, or returns one typed row from it.
' The filtered variants turn each SqlParameter into a WHERE condition on the column whose name is
' the parameter name without its '@', join the conditions with AND, and can use LIKE for string
' values or append a caller-supplied ORDER BY. The dataset and record functions open their own
' connection from modDeclarations.Settings.RmsConnectionString and close it before returning. The
' GetDataRow functions run on a connection the caller supplies and return the first row, or
' Nothing. Every function wraps a failure in an ApplicationException that names the table, except
' a thread abort, which passes through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRR_Privileges

#Region "Public GetDataSet, GetRecord & GetDataRow Functions (Of DB-Specific Filters)"

	'''--------------------------------------------------------------------------------
	''' <summary>
	''' GetDataSet Function (Of DB-Specific Filters)
	''' </summary>
	''' <param name="aspParams">The sql parameters specific to the filter; properly named (ParameterName) and valued (Value).</param>
	''' <returns>Returns a dataset</returns>
	'''--------------------------------------------------------------------------------
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Privileges
		' Assigned only inside the Using block below. Any failure before that point leaves through
		' a Catch, so the Return is reached only after a successful Fill.
		Dim DsRecords As clsDsRR_Privileges

		Try
			Dim astrFilter As List(Of String)
			Dim strSQL As String
            ' Init Filter List
            astrFilter = New List(Of String)
            ' Init SQL Statement
            strSQL = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[UserID], " & _
                    "[RoleID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [RR_Privileges]"

            ' Each parameter becomes one test on the column of the same name. An empty ParamArray
            ' skips the loop, adds no WHERE clause and returns the whole table.
            For Each asp As SqlParameter In aspParams

                ' The '@' prefix is required because the same name is used both as the SQL
                ' placeholder and, after trimming, as the column name.
                If Not asp.ParameterName.StartsWith("@") Then
                    ' This is raised inside the Try, so the caller receives it as the
                    ' InnerException of the ApplicationException built in the general Catch below,
                    ' not on its own.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & asp.ParameterName)
                End If

                ' A parameter named "@UserID" gives "[UserID] = @UserID". Trim removes '@' from
                ' both ends of the name, so the rest of the name must match an RR_Privileges
                ' column or the server rejects the query.
                astrFilter.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)

            Next

            If astrFilter.Count > 0 Then
                ' With parameters @UserID and @Deleted the text becomes "... FROM [RR_Privileges]
                ' WHERE [UserID] = @UserID AND [Deleted] = @Deleted". Conditions can only narrow
                ' the result, since there is no OR form.
                strSQL &= " WHERE " & Join(astrFilter.ToArray, " AND ")
            End If

			' Get the Data
			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' Each call gets its own connection, opened here before the command runs and
                ' released when the Using ends.
                cn.Open()

                Using cmSel As SqlCommand = New SqlCommand(strSQL, cn)
                    ' The server has 15 seconds to answer. A timeout surfaces as an exception that
                    ' the general Catch wraps.
                    cmSel.CommandTimeout = 15

                    ' The same parameter objects that produced the filter text also carry the
                    ' values, so every placeholder in the SQL has a matching parameter. ADO.NET
                    ' refuses a SqlParameter that is already held by another command's collection,
                    ' so callers should pass new parameter objects on each call.
                    cmSel.Parameters.AddRange(aspParams)

                    Using daMain As New SqlDataAdapter(cmSel)

                        DsRecords = New clsDsRR_Privileges
                        ' Rows go into the dataset table named "RR_Privileges". That name must
                        ' match the typed dataset's table for the rows to land in it.
                        daMain.Fill(DsRecords, "RR_Privileges")

                    End Using

                End Using

                ' Closes the connection explicitly before the Using disposes it; disposal alone
                ' would also release it.
                cn.Close()

            End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Rethrown untouched so that a thread abort is not turned into the
			' ApplicationException below.
			Throw

		Catch ex As Exception
			' Any other error is wrapped here with the table name, and the original is kept as
			' InnerException. This includes the missing '@' check, connection failures and SQL
			' errors.
			Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data " & _
					"from table ""RR_Privileges"": " & ex.Message(), ex)

		End Try

		Return DsRecords

	End Function

	'''--------------------------------------------------------------------------------
	''' <summary>
	''' GetDataSet Function (Of DB-Specific Filters)
	''' </summary>
	''' <param name="strOrderBy">Order the select Fields by this statement</param>
	''' <param name="aspParams">The sql parameters specific to the filter; properly named (ParameterName) and valued (Value).</param>
	''' <returns>Returns a dataset</returns>
	'''--------------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
			ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Privileges
		' As in GetDataSet, this is assigned only after the query succeeds, because every failure
		' leaves through a Catch.
		Dim DsRecords As clsDsRR_Privileges

		Try
			Dim astrFilter As List(Of String)
			Dim strSQL As String
            ' Init Filter List
            astrFilter = New List(Of String)
            ' Init SQL Statement
            strSQL = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[UserID], " & _
                    "[RoleID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [RR_Privileges]"

            ' Filter terms are built exactly as in GetDataSet: one '[Column] = @Column' per
            ' parameter, and nothing at all when no parameters are passed.
            For Each asp As SqlParameter In aspParams

                If Not asp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & asp.ParameterName)
                End If

                astrFilter.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)

            Next

            If astrFilter.Count > 0 Then
                strSQL &= " WHERE " & Join(astrFilter.ToArray, " AND ")
            End If
            ' strOrderBy is appended as raw SQL text after any WHERE clause, for example
            ' "[UserID], [RoleID] DESC". It must be a valid ORDER BY list. An empty string leaves
            ' a bare "ORDER BY ", which the server rejects and the Catch wraps.
            strSQL &= " ORDER BY " & strOrderBy


			' Get the Data
			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                Using cmSel As SqlCommand = New SqlCommand(strSQL, cn)
                    cmSel.CommandTimeout = 15

                    ' The parameters are added after the SQL text is complete, so the ORDER BY
                    ' text takes no part in binding.
                    cmSel.Parameters.AddRange(aspParams)

                    Using daMain As New SqlDataAdapter(cmSel)

                        DsRecords = New clsDsRR_Privileges
                        ' The sorted rows are loaded in server order into the same "RR_Privileges"
                        ' table as the unsorted call.
                        daMain.Fill(DsRecords, "RR_Privileges")

                    End Using

                End Using

                cn.Close()

            End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Keeps a thread abort out of the wrapping below, as in every function here.
			Throw

		Catch ex As Exception
			' Wraps everything else with the table name and keeps the original exception as
			' InnerException.
			Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data " & _
					"from table ""RR_Privileges"": " & ex.Message(), ex)

		End Try

		Return DsRecords

	End Function

	'''--------------------------------------------------------------------------------
	''' <summary>
	''' GetDataSetLike Function (Of DB-Specific Filters)
	''' </summary>
	''' <param name="aspParams">The sql parameters specific to the filter; properly named (ParameterName) and valued (Value).</param>
	''' <returns>Returns a dataset</returns>
	'''--------------------------------------------------------------------------------
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Privileges
		Dim DsRecords As clsDsRR_Privileges

		Try
			Dim astrFilter As List(Of String)
			Dim strSQL As String
            ' Init Filter List
            astrFilter = New List(Of String)
            ' Init SQL Statement
            strSQL = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[UserID], " & _
                    "[RoleID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [RR_Privileges]"

            ' Every parameter is checked and turned into one condition. The choice between LIKE
            ' and '=' is made separately for each parameter.
            For Each asp As SqlParameter In aspParams

                If Not asp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & asp.ParameterName)
                End If

                ' A String value gets LIKE, so the caller can put SQL wildcards in the value. For
                ' example, @UserID = "ab%" gives "[UserID] LIKE @UserID" and matches values that
                ' start with "ab". The test checks the runtime type of Value, so a number passed
                ' as text also gets LIKE.
                If TypeOf asp.Value Is String Then
                    astrFilter.Add("[" & asp.ParameterName.Trim("@"c) & "] LIKE " & asp.ParameterName)
                Else
                    ' Every non-string value, including Nothing, keeps the plain equality test
                    ' that GetDataSet uses.
                    astrFilter.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
                End If

            Next

            If astrFilter.Count > 0 Then
                ' Mixed conditions still join with AND, for example "[UserID] LIKE @UserID AND
                ' [Deleted] = @Deleted".
                strSQL &= " WHERE " & Join(astrFilter.ToArray, " AND ")
            End If

			' Get the Data
			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                Using cmSel As SqlCommand = New SqlCommand(strSQL, cn)
                    cmSel.CommandTimeout = 15

                    ' The values, wildcards included, travel as parameters; only the names appear
                    ' in the SQL text.
                    cmSel.Parameters.AddRange(aspParams)

                    Using daMain As New SqlDataAdapter(cmSel)

                        DsRecords = New clsDsRR_Privileges
                        ' Fills the same "RR_Privileges" table as the other dataset functions, so
                        ' callers read the results the same way.
                        daMain.Fill(DsRecords, "RR_Privileges")

                    End Using

                End Using

                cn.Close()

            End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A thread abort passes through unchanged.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data " & _
					"from table ""RR_Privileges"": " & ex.Message(), ex)

		End Try

		Return DsRecords

	End Function

	'''--------------------------------------------------------------------------------
	''' <summary>
	''' GetDataSetLike Function (Of DB-Specific Filters)
	''' </summary>
	''' <param name="strOrderBy">Order the select Fields by this statement</param>
	''' <param name="aspParams">The sql parameters specific to the filter; properly named (ParameterName) and valued (Value).</param>
	''' <returns>Returns a dataset</returns>
	'''--------------------------------------------------------------------------------
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
			ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Privileges
		Dim DsRecords As clsDsRR_Privileges

		Try
			Dim astrFilter As List(Of String)
			Dim strSQL As String
            ' Init Filter List
            astrFilter = New List(Of String)
            ' Init SQL Statement
            strSQL = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[UserID], " & _
                    "[RoleID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [RR_Privileges]"

            ' Uses the same loop as GetDataSetLike. Each parameter must still start with '@', and
            ' its name must still match a column.
            For Each asp As SqlParameter In aspParams

                If Not asp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & asp.ParameterName)
                End If

                ' The decision depends on the type of each parameter's Value, so one call can mix
                ' LIKE and '=' conditions.
                If TypeOf asp.Value Is String Then
                    astrFilter.Add("[" & asp.ParameterName.Trim("@"c) & "] LIKE " & asp.ParameterName)
                Else
                    astrFilter.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
                End If

            Next

            If astrFilter.Count > 0 Then
                strSQL &= " WHERE " & Join(astrFilter.ToArray, " AND ")
            End If
            ' The ordering comes after the combined WHERE, so it sorts only the rows that pass the
            ' filter. strOrderBy goes into the SQL text unchanged.
            strSQL &= " ORDER BY " & strOrderBy

			' Get the Data
			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                Using cmSel As SqlCommand = New SqlCommand(strSQL, cn)
                    cmSel.CommandTimeout = 15

                    ' The filter parameters are bound only after the full text, ORDER BY included,
                    ' is built.
                    cmSel.Parameters.AddRange(aspParams)

                    Using daMain As New SqlDataAdapter(cmSel)

                        DsRecords = New clsDsRR_Privileges
                        daMain.Fill(DsRecords, "RR_Privileges")

                    End Using

                End Using

                cn.Close()

            End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A thread abort passes through unchanged; any other failure is wrapped below.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data " & _
					"from table ""RR_Privileges"": " & ex.Message(), ex)

		End Try

		Return DsRecords

	End Function

	'''--------------------------------------------------------------------------------
	''' <summary>
	''' GetDataSet Function (By ID)
	''' </summary>
	''' <returns>Returns a DataSet</returns>
	'''--------------------------------------------------------------------------------
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsRR_Privileges
		Dim DsRecords As clsDsRR_Privileges

		Try
			Dim strSQL As String
            ' The filter is fixed to the ID column, so the single @ID parameter below is all the
            ' query needs. An ID with no row returns the dataset with no rows, not Nothing.
            strSQL = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[UserID], " & _
                    "[RoleID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [RR_Privileges] WHERE [ID] = @ID"

			' Get the Data
			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' Opens a fresh connection, just as the filtered overloads do.
                cn.Open()

                Using cmSel As SqlCommand = New SqlCommand(strSQL, cn)
                    cmSel.CommandTimeout = 15

                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    cmSel.Parameters.AddWithValue("@ID", intID)

                    Using daMain As New SqlDataAdapter(cmSel)

                        DsRecords = New clsDsRR_Privileges
                        ' At most the rows whose ID equals intID are loaded into the
                        ' "RR_Privileges" table.
                        daMain.Fill(DsRecords, "RR_Privileges")

                    End Using

                End Using

                cn.Close()

            End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data " & _
					"from table ""RR_Privileges"": " & ex.Message(), ex)

		End Try

		Return DsRecords

	End Function

	'''--------------------------------------------------------------------------------
	''' <summary>
	''' GetDataSetSort Function (By ID)
	''' </summary>
	''' <returns>Returns a DataSet</returns>
	'''--------------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
			ByVal intID As Integer) As clsDsRR_Privileges
		Dim DsRecords As clsDsRR_Privileges

		Try
			Dim strSQL As String
            ' The ORDER BY follows the fixed ID filter. This overload is chosen over the
            ' ParamArray one when the second argument is an Integer rather than SqlParameter
            ' objects.
            strSQL = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[UserID], " & _
                    "[RoleID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                 "FROM [RR_Privileges] WHERE [ID] = @ID" _
                & " ORDER BY " & strOrderBy

			' Get the Data
			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                Using cmSel As SqlCommand = New SqlCommand(strSQL, cn)
                    cmSel.CommandTimeout = 15

                    ' Only @ID is bound; strOrderBy is already part of the SQL text.
                    cmSel.Parameters.AddWithValue("@ID", intID)

                    Using daMain As New SqlDataAdapter(cmSel)

                        DsRecords = New clsDsRR_Privileges
                        daMain.Fill(DsRecords, "RR_Privileges")

                    End Using

                End Using

                cn.Close()

            End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A thread abort passes through unchanged.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data " & _
					"from table ""RR_Privileges"": " & ex.Message(), ex)

		End Try

		Return DsRecords

	End Function

	'''--------------------------------------------------------------------------------
	''' <summary>
	''' GetRecord Function (By ID)
	''' </summary>
	''' <param name="intID">The value for the record to return.</param>
	''' <returns>Returns a DataSet</returns>
	'''--------------------------------------------------------------------------------
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsRR_Privileges
		Dim DsRecords As clsDsRR_Privileges

		Try
			Dim strSQL As String
            ' Runs the same query as GetDataSet(intID) and returns the same shape, a full dataset
            ' rather than a single row. Callers read the record from the dataset's RR_Privileges
            ' table.
            strSQL = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[UserID], " & _
                    "[RoleID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [RR_Privileges] WHERE [ID] = @ID"

			' Get the Data
			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                Using cmSel As SqlCommand = New SqlCommand(strSQL, cn)
                    cmSel.CommandTimeout = 15

                    ' The ID is bound by value as an int parameter and is never written into the
                    ' SQL text.
                    cmSel.Parameters.AddWithValue("@ID", intID)

                    Using daMain As New SqlDataAdapter(cmSel)

                        DsRecords = New clsDsRR_Privileges
                        daMain.Fill(DsRecords, "RR_Privileges")

                    End Using

                End Using

                cn.Close()

            End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Wraps failures under the GetRecord name, with the original exception kept as
			' InnerException.
			Throw New ApplicationException("clsDbRR_Privileges.GetRecord: Error retrieving data " & _
					"from table ""RR_Privileges"": " & ex.Message(), ex)

		End Try

		Return DsRecords

	End Function

	'''--------------------------------------------------------------------------------
	''' <summary>
	''' GetRecord Function (Of Record-Specific Filters)
	''' </summary>
	''' <param name="aspParams">The sql parameters specific to the filter; properly named (ParameterName) and valued (Value).</param>
	''' <returns>Returns a dataset</returns>
	'''--------------------------------------------------------------------------------
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Privileges
		Dim DsRecords As clsDsRR_Privileges

		Try
			Dim astrFilter As List(Of String)
			Dim strSQL As String
            ' Init Filter List
            astrFilter = New List(Of String)
            ' Init SQL Statement
            strSQL = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[UserID], " & _
                    "[RoleID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [RR_Privileges]"

            ' Builds '[Column] = @Column' conditions exactly as GetDataSet does. Nothing limits
            ' the result to one row, so every matching row comes back in the dataset.
            For Each asp As SqlParameter In aspParams

                If Not asp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & asp.ParameterName)
                End If

                astrFilter.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)

            Next

            If astrFilter.Count > 0 Then
                strSQL &= " WHERE " & Join(astrFilter.ToArray, " AND ")
            End If

			' Get the Data
			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                Using cmSel As SqlCommand = New SqlCommand(strSQL, cn)
                    cmSel.CommandTimeout = 15

                    ' Adds the caller's parameter objects to this command, so the same parameter
                    ' objects cannot be reused on another command in the same call.
                    cmSel.Parameters.AddRange(aspParams)

                    Using daMain As New SqlDataAdapter(cmSel)

                        DsRecords = New clsDsRR_Privileges
                        daMain.Fill(DsRecords, "RR_Privileges")

                    End Using

                End Using

                cn.Close()

            End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' A missing '@' also ends up here, wrapped under the GetRecord name.
			Throw New ApplicationException("clsDbRR_Privileges.GetRecord: Error retrieving data " & _
					"from table ""RR_Privileges"": " & ex.Message(), ex)

		End Try

		Return DsRecords

	End Function

	'''--------------------------------------------------------------------------------
	''' <summary>
	''' GetRecordLike Function (Of Record-Specific Filters)
	''' </summary>
	''' <param name="aspParams">The sql parameters specific to the filter; properly named (ParameterName) and valued (Value).</param>
	''' <returns>Returns a dataset</returns>
	'''--------------------------------------------------------------------------------
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Privileges
		Dim DsRecords As clsDsRR_Privileges

		Try
			Dim astrFilter As List(Of String)
			Dim strSQL As String
            ' Init Filter List
            astrFilter = New List(Of String)
            ' Init SQL Statement
            strSQL = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[UserID], " & _
                    "[RoleID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [RR_Privileges]"

            ' Each parameter is validated and converted to a condition, as in GetDataSetLike.
            For Each asp As SqlParameter In aspParams

                If Not asp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & asp.ParameterName)
                End If

                ' String values use LIKE and all other values use '='. With wildcards, a call
                ' meant to find one record can return many.
                If TypeOf asp.Value Is String Then
                    astrFilter.Add("[" & asp.ParameterName.Trim("@"c) & "] LIKE " & asp.ParameterName)
                Else
                    astrFilter.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
                End If

            Next

            If astrFilter.Count > 0 Then
                strSQL &= " WHERE " & Join(astrFilter.ToArray, " AND ")
            End If
			' Get the Data
			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                Using cmSel As SqlCommand = New SqlCommand(strSQL, cn)
                    cmSel.CommandTimeout = 15

                    ' The values, including any wildcards, are sent as parameters and are not
                    ' written into the text.
                    cmSel.Parameters.AddRange(aspParams)

                    Using daMain As New SqlDataAdapter(cmSel)

                        DsRecords = New clsDsRR_Privileges
                        daMain.Fill(DsRecords, "RR_Privileges")

                    End Using

                End Using

                cn.Close()

            End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Failures are wrapped with the table name and the original exception is kept.
			Throw New ApplicationException("clsDbRR_Privileges.GetRecord: Error retrieving data " & _
					"from table ""RR_Privileges"": " & ex.Message(), ex)

		End Try

		Return DsRecords

	End Function


	'''--------------------------------------------------------------------------------
	''' <summary>
	''' GetDataRow Function (Of DB-Specific Filters)
	''' Returns the first row containing the selected fields of the table.
    ''' </summary>
    ''' <param name="scConnection">A sql connection on an open database.</param>
	''' <returns>Returns a DataRow</returns>
	'''--------------------------------------------------------------------------------
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrRR_Privileges
        ' Starts as Nothing and stays Nothing when the query returns no rows, which lets callers
        ' tell an empty table from a found row.
        Dim DrRow As clsDrRR_Privileges = Nothing

        Try
            Dim strSQL As String
            ' There is no WHERE clause, so the whole table is read into memory just to take its
            ' first row.
            strSQL = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[UserID], " & _
                    "[RoleID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [RR_Privileges]"

            ' Runs on the caller's connection. The function does not open, close or dispose that
            ' connection itself, so the caller keeps ownership of it. Fill opens a closed
            ' connection for the call and closes it again, and leaves an open one open.
            Using cm As New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15

                Using da As New SqlDataAdapter(cm)
                    Using DtRecords As clsDtRR_Privileges = New clsDtRR_Privileges

                        ' Filling a DataTable directly loads this typed table, with no table-name
                        ' mapping involved.
                        da.Fill(DtRecords)

                        If DtRecords.Rows.Count > 0 Then
                            ' Without an ORDER BY, the server decides which row comes first. The
                            ' cast relies on the typed table creating its rows as the typed row
                            ' class.
                            DrRow = CType(DtRecords.Rows(0), clsDrRR_Privileges)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' A thread abort passes through unchanged.
            Throw

        Catch ex As Exception
            ' Any failure, including one from the caller's connection, is wrapped with the table
            ' name and the original exception is kept.
            Throw New ApplicationException("clsDbRR_Privileges.GetDataRow: Error retrieving data " & _
                    "from table ""RR_Privileges"": " & ex.Message(), ex)

        End Try

        Return DrRow

    End Function

    '''--------------------------------------------------------------------------------
    ''' <summary>
    ''' GetDataRow Function (Of DB-Specific Filters)
    ''' Returns the first row containing the selected fields for the 
    ''' records matching the filter values supplied by the aspParams parameter.
    ''' </summary>
    ''' <param name="scConnection">A sql connection on an open database.</param>
    ''' <param name="aspParams">The sql parameters specific to the filter; properly named (ParameterName) and valued (Value).</param>
    ''' <returns>Returns a DataRow</returns>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDrRR_Privileges
        ' Remains Nothing when no row matches the filters.
        Dim DrRow As clsDrRR_Privileges = Nothing

        Try
            Dim astrFilter As List(Of String)
            Dim strSQL As String
            ' Init Filter List
            astrFilter = New List(Of String)
            ' Init SQL Statement
            strSQL = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[UserID], " & _
                    "[RoleID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [RR_Privileges]"

            ' Filter conditions are built as in GetDataSet, so the same '@' and column-name rules
            ' hold here.
            For Each asp As SqlParameter In aspParams

                If Not asp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & asp.ParameterName)
                End If

                astrFilter.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)

            Next

            If astrFilter.Count > 0 Then
                strSQL &= " WHERE " & Join(astrFilter.ToArray, " AND ")
            End If

            Using cm As New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                ' The caller's connection is used, but the parameters still belong to this command
                ' once they are added.
                cm.Parameters.AddRange(aspParams)

                Using da As New SqlDataAdapter(cm)
                    Using DtRecords As clsDtRR_Privileges = New clsDtRR_Privileges

                        da.Fill(DtRecords)

                        ' Only the first matching row is returned. Any further matches are loaded
                        ' and then dropped, and no match at all returns Nothing.
                        If DtRecords.Rows.Count > 0 Then
                            DrRow = CType(DtRecords.Rows(0), clsDrRR_Privileges)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' A thread abort passes through unchanged.
            Throw

        Catch ex As Exception
            ' Wraps every other error, the '@' check included, under the GetDataRow name.
            Throw New ApplicationException("clsDbRR_Privileges.GetDataRow: Error retrieving data " & _
                    "from table ""RR_Privileges"": " & ex.Message(), ex)

        End Try

        Return DrRow

    End Function

#End Region

End Class
