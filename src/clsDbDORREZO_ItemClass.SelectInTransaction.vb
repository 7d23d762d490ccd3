Partial Friend NotInheritable Class clsDbDORREZO_ItemClass

#Region " Get Records "

    ''' <summary>
    ''' Populate one <c>clsDrDORREZO_ItemClass</c> object from the database, based
    ''' on the supplied SQLClient Connection.
    ''' </summary>
    ''' <param name="scConnection">A <c>System.Data.SqlClient.SqlConnection</c>
    ''' object, open and ready to use.</param>
    ''' <returns>A <c>clsDrDORREZO_ItemClass</c> which matches the supplied Connection.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal stTransaction As SqlClient.SqlTransaction _
      ) As clsDbDORREZO_ItemClass.clsDrDORREZO_ItemClass

        ' Initialise our return value to an empty object
        Dim rtnValue As clsDbDORREZO_ItemClass.clsDrDORREZO_ItemClass = Nothing

        ' Ensure that we can Release the Connection when we're done
        Try

            ' There is no WHERE or ORDER BY here, so the row returned is simply the first one SQL
            ' Server sends. The result is Nothing when the table is empty.
            Const strSQL As String = "" _
             & "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " _
             & "FROM [DORREZO_ItemClass]"

            ' Create the Command and Data Adapter
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' CommandTimeout is in seconds. A query running past 15 seconds fails and reaches
                ' the caller as the wrapped ApplicationException below.
                Try
                    ' Set the Command Timeout
                    cmdTemp.CommandTimeout = 15

                    ' Fill opens and closes the connection itself if it is closed. When
                    ' stTransaction is given, though, its connection must already be open.
                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)

                        ' Instantiate the Typed DataTable
                        Using dtTemp As New clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

                            ' Fill the Typed DataTable
                            daTemp.Fill(dtTemp)

                            ' Return the Typed DataRow
                            If (dtTemp.Rows.Count > 0) Then _
                                rtnValue = dtTemp.Rows(0)

                        End Using  ' dtTemp

                    End Using  ' daTemp

                Finally

                End Try

            End Using  ' cmdTemp

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A ThreadAbortException is passed on unchanged
            Throw

        Catch ex As Exception
            ' Wrapping keeps the SQL Server error as InnerException and adds the method and table
            ' to the message. Callers can therefore catch one exception type for any failure in
            ' this method.
            Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataRow: " & _
             "Error retrieving data from table ""DORREZO_ItemClass"": " & _
             ex.Message, ex)
        End Try

        ' Nothing means no row matched, so callers must test for it before reading any fields.
        Return rtnValue

    End Function

    ''' <summary>
    ''' Populate one <c>clsDrDORREZO_ItemClass</c> object from the database, based
    ''' on the supplied SQLClient Command.
    ''' </summary>
    ''' <param name="scConnection">A <c>System.Data.SqlClient.SqlConnection</c>
    ''' object, open and ready to use.</param>
    ''' <param name="aspParams">An array of SqlClient Parameters
    ''' (<c>System.Data.SqlClient.SqlParameter[]</c>) which will be appended to the
    ''' SQL Statement to restrict which records are returned (the SQL Statement
    ''' will be appended with " WHERE <paramref name="strWhere"></paramref>").</param>
    ''' <returns>A <c>clsDrDORREZO_ItemClass</c> which matches the supplied Command.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
            ) As clsDbDORREZO_ItemClass.clsDrDORREZO_ItemClass

        ' Initialise our return value to an empty object
        Dim rtnValue As clsDbDORREZO_ItemClass.clsDrDORREZO_ItemClass = Nothing

        ' Ensure that we can Release the Connection when we're done
        Try
            Dim lstWhere As New List(Of String)
            Dim Param As System.Data.SqlClient.SqlParameter

            ' stTransaction may be Nothing. When a local transaction is pending on scConnection it
            ' must be passed, because SqlClient will not run a command on that connection outside
            ' the transaction.
            Dim strSQL As String = "" _
             & "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " _
             & "FROM [DORREZO_ItemClass]"

            ' Use the Parameter Names to construct the Where clause.
            For Each Param In aspParams
                ' The parameter name is also the column name, so "@ItemLookupCode" filters on
                ' [ItemLookupCode]. Each parameter must therefore be named after a column of
                ' DORREZO_ItemClass. A name without the leading "@" throws here, and the Catch below
                ' wraps that ApplicationException again under the method prefix.
                If (Not Param.ParameterName.StartsWith("@")) Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                ' Trim strips "@" from both ends of the name, so "@Title1" gives "[Title1] =
                ' @Title1". The conditions are joined with AND, so a row must satisfy every
                ' parameter to be returned.
                lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
            Next

            ' With no parameters, the WHERE clause is left off and the query reads the whole
            ' table.
            If (lstWhere.Count > 0) Then _
             strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Create the Command and Data Adapter
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' A SqlParameter can belong to only one command's parameter collection. AddRange
                ' below throws if a parameter is still attached to another command, so callers
                ' should pass new parameter objects on each call.
                Try
                    ' Set the Command Timeout
                    cmdTemp.CommandTimeout = 15

                    ' Attach the Parameters
                    cmdTemp.Parameters.AddRange(aspParams)

                    ' Every matching row is read into the table, but only the first one is
                    ' returned. The remaining rows are discarded with the table.
                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)

                        ' Instantiate the Typed DataTable
                        Using dtTemp As New clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

                            ' Fill the Typed DataTable
                            daTemp.Fill(dtTemp)

                            ' Return the Typed DataRow
                            If (dtTemp.Rows.Count > 0) Then _
                                rtnValue = dtTemp.Rows(0)

                        End Using  ' dtTemp

                    End Using  ' daTemp

                Finally

                End Try

            End Using  ' cmdTemp

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A ThreadAbortException is passed on unchanged
            Throw

        Catch ex As Exception
            ' ThreadAbortException is caught before this handler, so it leaves without being
            ' wrapped. Wrapping it would hide the abort inside an ApplicationException from anyone
            ' checking for it.
            Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataRow: " & _
             "Error retrieving data from table ""DORREZO_ItemClass"": " & _
             ex.Message, ex)
        End Try

        ' Nothing is returned either when no row matched the parameters or, with no parameters,
        ' when the table is empty.
        Return rtnValue

    End Function

    ''' <summary>
    ''' Populate one <c>clsDrDORREZO_ItemClass</c> object from the database, based
    ''' on the supplied SQLClient Command.  In this case, this is a LIKE search on
    ''' string fields;
    ''' </summary>
    ''' <param name="scConnection">A <c>System.Data.SqlClient.SqlConnection</c>
    ''' object, open and ready to use.</param>
    ''' <param name="aspParams">An array of SqlClient Parameters
    ''' (<c>System.Data.SqlClient.SqlParameter[]</c>) which will be appended to the
    ''' SQL Statement to restrict which records are returned (the SQL Statement
    ''' will be appended with " WHERE <paramref name="strWhere"></paramref>").</param>
    ''' <returns>A <c>clsDrDORREZO_ItemClass</c> which matches the supplied Command.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
            ) As clsDbDORREZO_ItemClass.clsDrDORREZO_ItemClass

        ' Initialise our return value to an empty object
        Dim rtnValue As clsDbDORREZO_ItemClass.clsDrDORREZO_ItemClass = Nothing

        ' Ensure that we can Release the Connection when we're done
        Try
            Dim lstWhere As New List(Of String)
            Dim Param As System.Data.SqlClient.SqlParameter

            ' This is the same query as the exact-match version. Only the comparison chosen for
            ' each parameter differs.
            Dim strSQL As String = "" _
             & "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " _
             & "FROM [DORREZO_ItemClass]"

            For Each Param In aspParams
                ' The same naming rule as GetDataRow applies: the name after "@" must be a column
                ' name.
                If (Not Param.ParameterName.StartsWith("@"c)) Then _
                     Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                ' Only a String value gets LIKE. Any other type, including Nothing or DBNull,
                ' falls through to "=", and "[col] = NULL" matches no rows under SQL Server's
                ' default ANSI_NULLS setting.
                If (TypeOf Param.Value Is String) Then
                    ' The wildcards come from the caller's value. "@Description" holding "Shirt%"
                    ' matches every description starting with "Shirt", while a value with no % or
                    ' _ behaves like an exact match.
                    lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
                Else
                    lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
                End If
            Next

            ' An empty parameter list returns the first row of the whole table.
            If (lstWhere.Count > 0) Then _
             strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Create the Command and Data Adapter
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Try
                    ' Set the Command Timeout
                    cmdTemp.CommandTimeout = 15

                    ' Attach the Parameters
                    cmdTemp.Parameters.AddRange(aspParams)

                    ' As in GetDataRow, only the first matching row is kept.
                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)

                        ' Instantiate the Typed DataTable
                        Using dtTemp As New clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

                            ' Fill the Typed DataTable
                            daTemp.Fill(dtTemp)

                            ' Return the Typed DataRow
                            If (dtTemp.Rows.Count > 0) Then _
                                rtnValue = dtTemp.Rows(0)

                        End Using  ' dtTemp

                    End Using  ' daTemp

                Finally

                End Try

            End Using  ' cmdTemp

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A ThreadAbortException is passed on unchanged
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataRow: " & _
             "Error retrieving data from table ""DORREZO_ItemClass"": " & _
             ex.Message, ex)
        End Try

        ' Nothing means no row matched the combined LIKE and "=" conditions.
        Return rtnValue

    End Function

    ''' <summary>
    ''' Populate one <c>clsDrDORREZO_ItemClass</c> object from the database, based
    ''' on the primary key.
    ''' </summary>
    ''' <param name="scConnection">A <c>System.Data.SqlClient.SqlConnection</c>
    ''' object, open and ready to use.</param>
    ''' <returns>A <c>clsDrDORREZO_ItemClass</c> which matches the Primary Key.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal stTransaction As SqlClient.SqlTransaction, _
      ByVal intID As Integer _
      ) As clsDbDORREZO_ItemClass.clsDrDORREZO_ItemClass

        ' Initialise our return value to an empty object
        Dim rtnValue As clsDbDORREZO_ItemClass.clsDrDORREZO_ItemClass = Nothing

        ' Ensure that we can Release the Connection when we're done
        Try

            ' ID is bound as a parameter rather than pasted into the SQL. AddWithValue infers an
            ' int type from intID.
            Const strSQL As String = "" _
             & "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " _
             & "FROM [DORREZO_ItemClass] " _
             & "WHERE [ID] = @ID"

            ' Create the Command and Data Adapter
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Try
                    ' Set the Command Timeout
                    cmdTemp.CommandTimeout = 15

                    ' Attach the Parameters
                    cmdTemp.Parameters.AddWithValue("@ID", intID)

                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)

                        ' Instantiate the Typed DataTable
                        Using dtTemp As New clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

                            ' Fill the Typed DataTable
                            daTemp.Fill(dtTemp)

                            ' Return the Typed DataRow
                            If (dtTemp.Rows.Count > 0) Then _
                                rtnValue = dtTemp.Rows(0)

                        End Using  ' dtTemp

                    End Using  ' daTemp

                Finally

                End Try

            End Using  ' cmdTemp

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A ThreadAbortException is passed on unchanged
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataRow: " & _
             "Error retrieving data from table ""DORREZO_ItemClass"": " & _
             ex.Message, ex)
        End Try

        ' Nothing is returned when no row has this ID.
        Return rtnValue

    End Function

    ''' <summary>
    ''' Populate a <c>clsDtDORREZO_ItemClass</c> from the database, based on the
    ''' supplied SQLClient Connection.
    ''' </summary>
    ''' <param name="scConnection">A <c>System.Data.SqlClient.SqlConnection</c>
    ''' object, open and ready to use.</param>
    Friend Shared Function GetDataTable( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal stTransaction As SqlClient.SqlTransaction _
      ) As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

        ' Initialise our return value to an empty object
        Dim rtnValue As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

        ' Ensure that we can Release the Connection when we're done
        Try

            ' Fill maps result columns to the typed table by name. A column renamed here but not
            ' in the typed table is added as an extra untyped column, and the typed column stays
            ' unfilled.
            Const strSQL As String = "" _
             & "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " _
             & "FROM [DORREZO_ItemClass]"

            ' Create the Command and Data Adapter
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Try
                    ' Set the Command Timeout
                    cmdTemp.CommandTimeout = 15

                    ' rtnValue is only assigned inside this block. Any failure throws before the
                    ' Return, so the caller never receives an unassigned value.
                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)

                        ' Instantiate the Typed DataTable
                        rtnValue = New clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

                        ' Fill the Typed DataTable
                        daTemp.Fill(rtnValue)

                    End Using  ' daTemp

                Finally

                End Try

            End Using  ' cmdTemp

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A ThreadAbortException is passed on unchanged
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: " & _
             "Error retrieving data from table ""DORREZO_ItemClass"": " & _
             ex.Message, ex)
        End Try

        ' An empty table, never Nothing, is returned when DORREZO_ItemClass has no rows. The caller
        ' owns the table and should dispose it.
        Return rtnValue

    End Function

    ''' <summary>
    ''' Populate a <c>clsDtDORREZO_ItemClass</c> from the database, based on the
    ''' supplied SQLClient Connection.
    ''' </summary>
    ''' <param name="strOrderBy">The string to be appended to the SQL Statement
    ''' after the ORDER BY command (the SQL Statement will be ended with
    ''' " ORDER BY <paramref name="strOrderBy"></paramref>").</param>
    ''' <param name="scConnection">A <c>System.Data.SqlClient.SqlConnection</c>
    ''' object, open and ready to use.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction _
    ) As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

        ' Initialise our return value to an empty object
        Dim rtnValue As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

        ' Ensure that we can Release the Connection when we're done
        Try

            ' strOrderBy is inserted into the SQL exactly as written, so it must be valid ORDER BY
            ' text such as "[Description], [ID] DESC". An empty value leaves a bare ORDER BY,
            ' which SQL Server rejects, and that surfaces as the wrapped ApplicationException.
            Dim strSQL As String = "" _
             & "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " _
             & "FROM [DORREZO_ItemClass]" _
             & " ORDER BY " & strOrderBy

            ' Create the Command and Data Adapter
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Try
                    ' Set the Command Timeout
                    cmdTemp.CommandTimeout = 15

                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)

                        ' Instantiate the Typed DataTable
                        rtnValue = New clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

                        ' Fill the Typed DataTable
                        daTemp.Fill(rtnValue)

                    End Using  ' daTemp

                Finally

                End Try

            End Using  ' cmdTemp

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A ThreadAbortException is passed on unchanged
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: " & _
             "Error retrieving data from table ""DORREZO_ItemClass"": " & _
             ex.Message, ex)
        End Try

        ' The rows come back in the order given by strOrderBy. The table is empty, not Nothing,
        ' when there are no rows.
        Return rtnValue

    End Function

    ''' <summary>
    ''' Populate a <c>clsDtDORREZO_ItemClass</c> from the database, based on the
    ''' supplied SQLClient Command.
    ''' </summary>
    ''' <param name="scConnection">A <c>System.Data.SqlClient.SqlConnection</c>
    ''' object, open and ready to use.</param>
    ''' <param name="aspParams">An array of SqlClient Parameters
    ''' (<c>System.Data.SqlClient.SqlParameter[]</c>) which will be appended to the
    ''' SQL Statement to restrict which records are returned (the SQL Statement
    ''' will be appended with " WHERE <paramref name="strWhere"></paramref>").</param>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
            ) As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

        ' Initialise our return value to an empty object
        Dim rtnValue As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

        ' Ensure that we can Release the Connection when we're done
        Try
            Dim lstWhere As New List(Of String)
            Dim Param As System.Data.SqlClient.SqlParameter

            Dim strSQL As String = "" _
             & "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " _
             & "FROM [DORREZO_ItemClass]"

            ' Use the Parameter Names to construct the Where clause.
            For Each Param In aspParams
                ' As in GetDataRow, each parameter name must be "@" plus a column name.
                If (Not Param.ParameterName.StartsWith("@")) Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
            Next

            ' With no parameters, the full table is returned.
            If (lstWhere.Count > 0) Then _
             strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Create the Command and Data Adapter
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Try
                    ' Set the Command Timeout
                    cmdTemp.CommandTimeout = 15

                    ' Attach the Parameters
                    cmdTemp.Parameters.AddRange(aspParams)

                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)

                        ' Instantiate the Typed DataTable
                        rtnValue = New clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

                        ' Fill the Typed DataTable
                        daTemp.Fill(rtnValue)

                    End Using  ' daTemp

                Finally

                End Try

            End Using  ' cmdTemp

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A ThreadAbortException is passed on unchanged
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: " & _
             "Error retrieving data from table ""DORREZO_ItemClass"": " & _
             ex.Message, ex)
        End Try

        ' An empty table is returned when nothing matches all the conditions.
        Return rtnValue

    End Function

    ''' <summary>
    ''' Populate a <c>clsDtDORREZO_ItemClass</c> from the database, based on the
    ''' supplied SQLClient Command.
    ''' </summary>
    ''' <param name="strOrderBy">The string to be appended to the SQL Statement
    ''' after the ORDER BY command (the SQL Statement will be ended with
    ''' " ORDER BY <paramref name="strOrderBy"></paramref>").</param>
    ''' <param name="scConnection">A <c>System.Data.SqlClient.SqlConnection</c>
    ''' object, open and ready to use.</param>
    ''' <param name="aspParams">An array of SqlClient Parameters
    ''' (<c>System.Data.SqlClient.SqlParameter[]</c>) which will be appended to the
    ''' SQL Statement to restrict which records are returned (the SQL Statement
    ''' will be appended with " WHERE <paramref name="strWhere"></paramref>").</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
    ) As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

        ' Initialise our return value to an empty object
        Dim rtnValue As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

        ' Ensure that we can Release the Connection when we're done
        Try
            Dim lstWhere As New List(Of String)
            Dim Param As System.Data.SqlClient.SqlParameter

            Dim strSQL As String = "" _
             & "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " _
             & "FROM [DORREZO_ItemClass]"

            ' Use the Parameter Names to construct the Where clause.
            For Each Param In aspParams
                If (Not Param.ParameterName.StartsWith("@")) Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
            Next

            If (lstWhere.Count > 0) Then _
             strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' ORDER BY must follow the WHERE clause, so it is appended only after the filters.
            ' strOrderBy has the same rules as in the unfiltered GetDataTableSort.
            strSQL &= " ORDER BY " & strOrderBy

            ' Create the Command and Data Adapter
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Try
                    ' Set the Command Timeout
                    cmdTemp.CommandTimeout = 15

                    ' Attach the Parameters
                    cmdTemp.Parameters.AddRange(aspParams)

                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)

                        ' Instantiate the Typed DataTable
                        rtnValue = New clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

                        ' Fill the Typed DataTable
                        daTemp.Fill(rtnValue)

                    End Using  ' daTemp

                Finally

                End Try

            End Using  ' cmdTemp

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A ThreadAbortException is passed on unchanged
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: " & _
             "Error retrieving data from table ""DORREZO_ItemClass"": " & _
             ex.Message, ex)
        End Try

        ' The table holds every row matching all the parameters, ordered by strOrderBy, and may be
        ' empty.
        Return rtnValue

    End Function

    ''' <summary>
    ''' Populate a <c>clsDtDORREZO_ItemClass</c> from the database, based on the
    ''' supplied SQLClient Command.  This is a LIKE search on string parameters.
    ''' </summary>
    ''' <param name="scConnection">A <c>System.Data.SqlClient.SqlConnection</c>
    ''' object, open and ready to use.</param>
    ''' <param name="aspParams">An array of SqlClient Parameters
    ''' (<c>System.Data.SqlClient.SqlParameter[]</c>) which will be appended to the
    ''' SQL Statement to restrict which records are returned (the SQL Statement
    ''' will be appended with " WHERE <paramref name="strWhere"></paramref>").</param>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
            ) As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

        ' Initialise our return value to an empty object
        Dim rtnValue As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

        ' Ensure that we can Release the Connection when we're done
        Try
            Dim lstWhere As New List(Of String)
            Dim Param As System.Data.SqlClient.SqlParameter

            Dim strSQL As String = "" _
             & "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " _
             & "FROM [DORREZO_ItemClass]"

            For Each Param In aspParams
                If (Not Param.ParameterName.StartsWith("@"c)) Then _
                     Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                ' String values use LIKE with the caller's wildcards; every other value, including
                ' a null, uses "=".
                If (TypeOf Param.Value Is String) Then
                    lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
                Else
                    lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
                End If
            Next

            ' With no parameters, the whole table is returned unfiltered.
            If (lstWhere.Count > 0) Then _
             strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Create the Command and Data Adapter
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Try
                    ' Set the Command Timeout
                    cmdTemp.CommandTimeout = 15

                    ' Attach the Parameters
                    cmdTemp.Parameters.AddRange(aspParams)

                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)

                        ' Instantiate the Typed DataTable
                        rtnValue = New clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

                        ' Fill the Typed DataTable
                        daTemp.Fill(rtnValue)

                    End Using  ' daTemp

                Finally

                End Try

            End Using  ' cmdTemp

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A ThreadAbortException is passed on unchanged
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: " & _
             "Error retrieving data from table ""DORREZO_ItemClass"": " & _
             ex.Message, ex)
        End Try

        ' An empty table, not Nothing, is returned when no row matches.
        Return rtnValue

    End Function

    ''' <summary>
    ''' Populate a <c>clsDtDORREZO_ItemClass</c> from the database, based on the
    ''' supplied SQLClient Command.  This is a LIKE search on string parameters.
    ''' </summary>
    ''' <param name="strOrderBy">The string to be appended to the SQL Statement
    ''' after the ORDER BY command (the SQL Statement will be ended with
    ''' " ORDER BY <paramref name="strOrderBy"></paramref>").</param>
    ''' <param name="scConnection">A <c>System.Data.SqlClient.SqlConnection</c>
    ''' object, open and ready to use.</param>
    ''' <param name="aspParams">An array of SqlClient Parameters
    ''' (<c>System.Data.SqlClient.SqlParameter[]</c>) which will be appended to the
    ''' SQL Statement to restrict which records are returned (the SQL Statement
    ''' will be appended with " WHERE <paramref name="strWhere"></paramref>").</param>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
            ) As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

        ' Initialise our return value to an empty object
        Dim rtnValue As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

        ' Ensure that we can Release the Connection when we're done
        Try
            Dim lstWhere As New List(Of String)
            Dim Param As System.Data.SqlClient.SqlParameter

            Dim strSQL As String = "" _
             & "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " _
             & "FROM [DORREZO_ItemClass]"

            For Each Param In aspParams
                If (Not Param.ParameterName.StartsWith("@"c)) Then _
                     Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                ' This is the same LIKE-or-equals choice as in GetDataTableLike.
                If (TypeOf Param.Value Is String) Then
                    lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
                Else
                    lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
                End If
            Next

            If (lstWhere.Count > 0) Then _
             strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' The ORDER BY text is appended after the WHERE clause and must be valid column
            ' ordering text; an empty value makes SQL Server reject the statement.
            strSQL &= " ORDER BY " & strOrderBy

            ' Create the Command and Data Adapter
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Try
                    ' Set the Command Timeout
                    cmdTemp.CommandTimeout = 15

                    ' Attach the Parameters
                    cmdTemp.Parameters.AddRange(aspParams)

                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)

                        ' Instantiate the Typed DataTable
                        rtnValue = New clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

                        ' Fill the Typed DataTable
                        daTemp.Fill(rtnValue)

                    End Using  ' daTemp

                Finally

                End Try

            End Using  ' cmdTemp

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A ThreadAbortException is passed on unchanged
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: " & _
             "Error retrieving data from table ""DORREZO_ItemClass"": " & _
             ex.Message, ex)
        End Try

        ' The table holds every match, sorted as requested, and may be empty.
        Return rtnValue

    End Function

    ''' <summary>
    ''' Populate a <c>clsDtDORREZO_ItemClass</c> from the database, based on the
    ''' primary key.
    ''' </summary>
    ''' <param name="scConnection">A <c>System.Data.SqlClient.SqlConnection</c>
    ''' object, open and ready to use.</param>
    Friend Shared Function GetDataTable( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal stTransaction As SqlClient.SqlTransaction, _
      ByVal intID As Integer _
      ) As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

        ' Initialise our return value to an empty object
        Dim rtnValue As clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

        ' Ensure that we can Release the Connection when we're done
        Try

            ' This is the same ID lookup as GetDataRow, but every row with this ID is returned as
            ' a table.
            Const strSQL As String = "" _
             & "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " _
             & "FROM [DORREZO_ItemClass] " _
             & "WHERE [ID] = @ID"

            ' Create the Command and Data Adapter
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                Try
                    ' Set the Command Timeout
                    cmdTemp.CommandTimeout = 15

                    ' Attach the Parameters
                    cmdTemp.Parameters.AddWithValue("@ID", intID)

                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)

                        ' Instantiate the Typed DataTable
                        rtnValue = New clsDbDORREZO_ItemClass.clsDtDORREZO_ItemClass

                        ' Fill the Typed DataTable
                        daTemp.Fill(rtnValue)

                    End Using  ' daTemp

                Finally

                End Try

            End Using  ' cmdTemp

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A ThreadAbortException is passed on unchanged
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: " & _
             "Error retrieving data from table ""DORREZO_ItemClass"": " & _
             ex.Message, ex)
        End Try

        ' An unknown ID gives an empty table rather than Nothing.
        Return rtnValue

    End Function

#End Region ' Get Records

End Class
