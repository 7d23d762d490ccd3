Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRR_LoginAlias
    ''' <summary>
    ''' Insert record into table "RR_LoginAlias".
    ''' </summary>
    ''' <param name="bytType">Source value for [Type] field.</param>
    ''' <param name="intID">Source value for [ID] field.</param>
    ''' <param name="strSID">Source value for [SID] field.</param>
    ''' <param name="intLoginID">Source value for [LoginID] field.</param>
    ''' <remarks>New SqlConnection object is created and opened for every execution of this method.</remarks>
    Friend Shared Sub Insert( _
        ByVal bytType As Byte, _
        ByVal intID As Int32, _
        ByVal strSID As String, _
        ByVal intLoginID As Int32 _
    )

        Try

            Const strSQL As String = "INSERT INTO [RR_LoginAlias] (" & _
                "[Type], " & _
                "[ID], " & _
                "[SID], " & _
                "[LoginID]" & _
            ") VALUES (" & _
                "@Type, " & _
                "@ID, " & _
                "@SID, " & _
                "@LoginID" & _
            ")"

            ' A new connection is opened for every call, so this insert stands on its own and
            ' cannot join a caller's transaction. Use the overload that takes a SqlTransaction to
            ' group it with other changes.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' A 15-second limit, half the SqlCommand default of 30 seconds. When it
                    ' expires the SqlException is wrapped like any other failure.
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@Type", SqlDbType.TinyInt).Value = bytType
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' VarChar with no size set takes its length from the value. A Nothing strSID
                    ' leaves the parameter without a value, and SQL Server then rejects the
                    ' command as missing that parameter.
                    scCommand.Parameters.Add("@SID", SqlDbType.VarChar).Value = strSID
                    scCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
                    ' If the table enforces uniqueness on [Type], [ID] and [SID], inserting a
                    ' combination that already exists fails on the server. The SqlException then
                    ' arrives as the InnerException of the wrapped error.
                    scCommand.ExecuteNonQuery()
                End Using
                ' Close is reached only on success. When an exception is thrown, leaving the Using
                ' block still disposes and closes the connection.
                scConnection.Close()
            End Using

        Catch eX As System.Threading.ThreadAbortException
            ' Ignore
            Throw
        Catch eX As Exception
            ' The ThreadAbortException handler above must stay ahead of this general one. That way
            ' a thread abort is rethrown unchanged rather than wrapped. Every other failure
            ' becomes an ApplicationException, with the original kept as InnerException and its
            ' message appended.
            Throw New ApplicationException("clsDbRR_LoginAlias.Insert: Error inserting record to table ""RR_LoginAlias"": " & eX.Message, eX)
        End Try

    End Sub

    ''' <summary>
    ''' Insert record into table "RR_LoginAlias".
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection object using which to execute command on database.</param>
    ''' <param name="bytType">Source value for [Type] field.</param>
    ''' <param name="intID">Source value for [ID] field.</param>
    ''' <param name="strSID">Source value for [SID] field.</param>
    ''' <param name="intLoginID">Source value for [LoginID] field.</param>
    ''' <remarks>Supplied SqlConnection object is left open after execution of this method.</remarks>
    Friend Shared Sub Insert( _
                        ByVal scConnection As SqlConnection, _
        ByVal bytType As Byte, _
        ByVal intID As Int32, _
        ByVal strSID As String, _
        ByVal intLoginID As Int32 _
    )

        Try

            Const strSQL As String = "INSERT INTO [RR_LoginAlias] (" & _
                "[Type], " & _
                "[ID], " & _
                "[SID], " & _
                "[LoginID]" & _
            ") VALUES (" & _
                "@Type, " & _
                "@ID, " & _
                "@SID, " & _
                "@LoginID" & _
            ")"

            ' No transaction is set on this command, so scConnection must not have a pending local
            ' transaction, or SqlClient throws. The connection must already be open; this method
            ' neither opens nor closes it.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@Type", SqlDbType.TinyInt).Value = bytType
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@SID", SqlDbType.VarChar).Value = strSID
                scCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
                scCommand.ExecuteNonQuery()
            End Using

        Catch eX As System.Threading.ThreadAbortException
            ' Ignore
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.Insert: Error inserting record to table ""RR_LoginAlias"": " & eX.Message, eX)
        End Try

    End Sub

    ''' <summary>
    ''' Insert record into table "RR_LoginAlias", using an existing SqlTransaction object.
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection object using which to execute command on database.</param>
    ''' <param name="stTransaction">Existing SqlTransaction object to use to execute SQL command.</param>
    ''' <param name="bytType">Source value for [Type] field.</param>
    ''' <param name="intID">Source value for [ID] field.</param>
    ''' <param name="strSID">Source value for [SID] field.</param>
    ''' <param name="intLoginID">Source value for [LoginID] field.</param>
    ''' <remarks>Supplied SqlConnection object is left open after execution of this method.</remarks>
    Friend Shared Sub Insert( _
                        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal bytType As Byte, _
        ByVal intID As Int32, _
        ByVal strSID As String, _
        ByVal intLoginID As Int32 _
    )

        Try

            Const strSQL As String = "INSERT INTO [RR_LoginAlias] (" & _
                "[Type], " & _
                "[ID], " & _
                "[SID], " & _
                "[LoginID]" & _
            ") VALUES (" & _
                "@Type, " & _
                "@ID, " & _
                "@SID, " & _
                "@LoginID" & _
            ")"

            ' stTransaction must belong to scConnection. Nothing is committed or rolled back here.
            ' On failure the exception propagates and the caller decides whether to roll back the
            ' whole transaction.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@Type", SqlDbType.TinyInt).Value = bytType
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@SID", SqlDbType.VarChar).Value = strSID
                scCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
                scCommand.ExecuteNonQuery()
            End Using

        Catch eX As System.Threading.ThreadAbortException
            ' Ignore
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.Insert: Error inserting record to table ""RR_LoginAlias"": " & eX.Message, eX)
        End Try

    End Sub

    ''' <summary>
    ''' Update record in table "RR_LoginAlias".
    ''' </summary>
    ''' <param name="bytType">Source value for [Type] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="intID">Source value for [ID] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="strSID">Source value for [SID] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="intLoginID">Source value for [LoginID] field.</param>
    ''' <remarks>New SqlConnection object is created and opened for every execution of this method.</remarks>
    Friend Shared Sub Update( _
        ByVal bytType As Byte, _
        ByVal intID As Int32, _
        ByVal strSID As String, _
        ByVal intLoginID As Int32 _
    )

        Try

            Const strSQL As String = "UPDATE [RR_LoginAlias] SET " & _
                "[LoginID] = @LoginID" & _
            " WHERE [Type] = @Type" & _
              " AND [ID] = @ID" & _
              " AND [SID] = @SID"

            ' A new connection per call means this update commits by itself. Several updates that
            ' must succeed or fail together need the transaction overload.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@Type", SqlDbType.TinyInt).Value = bytType
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@SID", SqlDbType.VarChar).Value = strSID
                    scCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
                    ' The affected-row count is ignored. A key with no matching row therefore
                    ' changes nothing and raises no error, and this method never inserts a missing
                    ' row.
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch eX As System.Threading.ThreadAbortException
            ' Ignore
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.Update: Error updating record in table ""RR_LoginAlias"": " & eX.Message, eX)
        End Try

    End Sub

    ''' <summary>
    ''' Update record in table "RR_LoginAlias".
    ''' </summary>
    ''' <param name="bytType">Source value for [Type] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="intID">Source value for [ID] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="strSID">Source value for [SID] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="aspParams">Array of additional SqlParameter objects used to supply the value(s) for the field(s) to update.</param>
    ''' <remarks>New SqlConnection object is created and opened for every execution of this method.</remarks>
    Friend Shared Sub Update( _
        ByVal bytType As Byte, _
        ByVal intID As Int32, _
        ByVal strSID As String, _
        ByVal ParamArray aspParams() As SqlParameter _
    )

        ' Collects one "[Column] = @Column" entry per parameter to form the SET list.
        Dim lstFieldList As New List(Of String)

        Try

            For Each spParam As SqlParameter In aspParams
                ' The '@' prefix is required because the same name serves as the SQL variable and,
                ' with the prefix removed, as the column. The exception thrown here is caught by
                ' the general handler below and comes back wrapped in an ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Each parameter name doubles as the column name, so "@LoginID" becomes "[LoginID]
                ' = @LoginID". The names must not be @Type, @ID or @SID, because those are added
                ' below for the key and a repeated name makes the statement fail. With no
                ' parameters the SET list is empty and the server rejects the statement.
                lstFieldList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = "UPDATE [RR_LoginAlias] SET " & String.Join(", ", lstFieldList.ToArray) & _
                " WHERE [Type] = @Type" & _
                  " AND [ID] = @ID" & _
                  " AND [SID] = @SID"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@Type", SqlDbType.TinyInt).Value = bytType
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@SID", SqlDbType.VarChar).Value = strSID
                    ' AddRange attaches the caller's own SqlParameter objects to this command. A
                    ' SqlParameter can belong to only one parameter collection, so passing the
                    ' same objects to a second call throws. Build new parameter objects for each
                    ' call.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch eX As System.Threading.ThreadAbortException
            ' Ignore
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.Update: Error updating record in table ""RR_LoginAlias"": " & eX.Message, eX)
        End Try

    End Sub

    ''' <summary>
    ''' Update record in table "RR_LoginAlias".
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection object using which to execute command on database.</param>
    ''' <param name="bytType">Source value for [Type] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="intID">Source value for [ID] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="strSID">Source value for [SID] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="intLoginID">Source value for [LoginID] field.</param>
    ''' <remarks>For every execution of this method a new SqlCommand object is created using the supplied SqlConnection object.
    ''' Supplied SqlConnection object is left open after execution of this method.</remarks>
    Friend Shared Sub Update( _
                        ByVal scConnection As SqlConnection, _
        ByVal bytType As Byte, _
        ByVal intID As Int32, _
        ByVal strSID As String, _
        ByVal intLoginID As Int32 _
    )

        Try

            Const strSQL As String = "UPDATE [RR_LoginAlias] SET " & _
                "[LoginID] = @LoginID" & _
            " WHERE [Type] = @Type" & _
              " AND [ID] = @ID" & _
              " AND [SID] = @SID"

            ' No transaction is set, so scConnection must be open and must not have a pending
            ' local transaction. The connection is left open for the caller.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@Type", SqlDbType.TinyInt).Value = bytType
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@SID", SqlDbType.VarChar).Value = strSID
                scCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
                scCommand.ExecuteNonQuery()
            End Using

        Catch eX As System.Threading.ThreadAbortException
            ' Ignore
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.Update: Error updating record in table ""RR_LoginAlias"": " & eX.Message, eX)
        End Try

    End Sub

    ''' <summary>
    ''' Update record in table "RR_LoginAlias".
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection object using which to execute command on database.</param>
    ''' <param name="bytType">Source value for [Type] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="intID">Source value for [ID] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="strSID">Source value for [SID] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="aspParams">Array of additional SqlParameter objects used to supply the value(s) for the field(s) to update.</param>
    ''' <remarks>For every execution of this method a new SqlCommand object is created using the supplied SqlConnection object.
    ''' Supplied SqlConnection object is left open after execution of this method.</remarks>
    Friend Shared Sub Update( _
                        ByVal scConnection As SqlConnection, _
        ByVal bytType As Byte, _
        ByVal intID As Int32, _
        ByVal strSID As String, _
        ByVal ParamArray aspParams() As SqlParameter _
    )

        ' The SET list is built from aspParams, so at least one parameter is required. With none
        ' the statement is invalid and execution throws.
        Dim lstFieldList As New List(Of String)

        Try

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstFieldList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = "UPDATE [RR_LoginAlias] SET " & String.Join(", ", lstFieldList.ToArray) & _
                " WHERE [Type] = @Type" & _
                  " AND [ID] = @ID" & _
                  " AND [SID] = @SID"

            ' No transaction is set, so scConnection must not have a pending local transaction.
            ' The caller keeps ownership of the open connection.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@Type", SqlDbType.TinyInt).Value = bytType
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@SID", SqlDbType.VarChar).Value = strSID
                ' These SqlParameter objects become attached to this command and cannot be added
                ' to another command's collection afterwards.
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch eX As System.Threading.ThreadAbortException
            ' Ignore
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.Update: Error updating record in table ""RR_LoginAlias"": " & eX.Message, eX)
        End Try

    End Sub

    ''' <summary>
    ''' Update record in table "RR_LoginAlias", using an existing SqlTransaction object.
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection object using which to execute command on database.</param>
    ''' <param name="stTransaction">Existing SqlTransaction object to use to execute SQL command.</param>
    ''' <param name="bytType">Source value for [Type] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="intID">Source value for [ID] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="strSID">Source value for [SID] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="intLoginID">Source value for [LoginID] field.</param>
    ''' <remarks>For every execution of this method a new SqlCommand object is created using the supplied SqlConnection object.
    ''' Supplied SqlConnection object is left open after execution of this method.</remarks>
    Friend Shared Sub Update( _
                        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal bytType As Byte, _
        ByVal intID As Int32, _
        ByVal strSID As String, _
        ByVal intLoginID As Int32 _
    )

        Try

            Const strSQL As String = "UPDATE [RR_LoginAlias] SET " & _
                "[LoginID] = @LoginID" & _
            " WHERE [Type] = @Type" & _
              " AND [ID] = @ID" & _
              " AND [SID] = @SID"

            ' stTransaction must belong to scConnection. The change becomes permanent only when
            ' the caller commits and is undone if the caller rolls back.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@Type", SqlDbType.TinyInt).Value = bytType
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@SID", SqlDbType.VarChar).Value = strSID
                scCommand.Parameters.Add("@LoginID", SqlDbType.Int).Value = intLoginID
                scCommand.ExecuteNonQuery()
            End Using

        Catch eX As System.Threading.ThreadAbortException
            ' Ignore
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.Update: Error updating record in table ""RR_LoginAlias"": " & eX.Message, eX)
        End Try

    End Sub

    ''' <summary>
    ''' Update record in table "RR_LoginAlias", using an existing SqlTransaction object and supplying more values
    ''' than just the default value for the [LoginID] field.
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection object using which to execute command on database.</param>
    ''' <param name="stTransaction">Existing SqlTransaction object to use to execute SQL command.</param>
    ''' <param name="bytType">Source value for [Type] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="intID">Source value for [ID] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="strSID">Source value for [SID] field. The value of this parameter identifies the record to update (used in WHERE condition).</param>
    ''' <param name="aspParams">Array of additional SqlParameter objects used to supply the value(s) for the field(s) to update.</param>
    ''' <remarks>For every execution of this method a new SqlCommand object is created using the supplied SqlConnection object.
    ''' Supplied SqlConnection object is left open after execution of this method.</remarks>
    Friend Shared Sub Update( _
                        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal bytType As Byte, _
        ByVal intID As Int32, _
        ByVal strSID As String, _
        ByVal ParamArray aspParams() As SqlParameter _
    )

        ' The SET list is built from aspParams, so at least one parameter is required. With none
        ' the statement is invalid and execution throws.
        Dim lstFieldList As New List(Of String)

        Try

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstFieldList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = "UPDATE [RR_LoginAlias] SET " & String.Join(", ", lstFieldList.ToArray) & _
                " WHERE [Type] = @Type" & _
                  " AND [ID] = @ID" & _
                  " AND [SID] = @SID"

            ' stTransaction must belong to scConnection. The SET list comes from aspParams exactly
            ' as in the other overloads, so the same naming rules apply here.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@Type", SqlDbType.TinyInt).Value = bytType
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@SID", SqlDbType.VarChar).Value = strSID
                ' These SqlParameter objects become attached to this command and cannot be reused
                ' in another call.
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch eX As System.Threading.ThreadAbortException
            ' Ignore
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.Update: Error updating record in table ""RR_LoginAlias"": " & eX.Message, eX)
        End Try

    End Sub

    ''' <summary>
    ''' Get schemaless clsDrRR_LoginAlias object containing a single row from table "RR_LoginAlias".
    ''' </summary>
    ''' <returns>clsDrRR_LoginAlias object or Nothing.</returns>
    Friend Shared Function GetDataRow() As clsDrRR_LoginAlias

        ' Stays Nothing when no row matches, so callers must check for Nothing before using the
        ' result.
        Dim drReturn As clsDrRR_LoginAlias = Nothing

        Try

            Const strSQL As String = "SELECT " & _
                "[Type], " & _
                "[ID], " & _
                "[SID], " & _
                "[LoginID]" & _
            " FROM [RR_LoginAlias]"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                ' With no WHERE clause, every row of the table is read only to return the first
                ' one.
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        Using dtDataTable As New clsDtRR_LoginAlias
                            sdaDataAdapter.Fill(dtDataTable)
                            If dtDataTable.Rows.Count > 0 Then
                                ' With no ORDER BY, which row comes first is not defined. The cast
                                ' requires clsDtRR_LoginAlias to create clsDrRR_LoginAlias rows.
                                drReturn = DirectCast(dtDataTable.Rows(0), clsDrRR_LoginAlias)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch eX As System.Threading.ThreadAbortException
            ' Ignore
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataRow: Error retrieving data from table ""RR_LoginAlias"": " & eX.Message, eX)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Get schemaless clsDrRR_LoginAlias object containing a single row from table "RR_LoginAlias".
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameter objects used to supply the value(s) for the field(s) to use in the WHERE condition of the SELECT statement.</param>
    ''' <returns>clsDrRR_LoginAlias object or Nothing.</returns>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrRR_LoginAlias

        Dim drReturn As clsDrRR_LoginAlias = Nothing

        Try

            Dim lstConditionList As New List(Of String)
            Dim strSQL As String = "SELECT " & _
                "[Type], " & _
                "[ID], " & _
                "[SID], " & _
                "[LoginID]" & _
            " FROM [RR_LoginAlias]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The column name is the parameter name with '@' removed, so "@SID" gives "[SID] =
                ' @SID".
                lstConditionList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstConditionList.Count > 0) Then
                ' With no parameters no WHERE clause is added, and the first row of the whole
                ' table is returned. Conditions are joined with AND. A DBNull value compared with
                ' = never matches, so such a condition returns no row.
                strSQL += " WHERE " & Join(lstConditionList.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The caller's parameter objects join this command's collection, so each call
                    ' needs newly created ones.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        Using dtDataTable As New clsDtRR_LoginAlias
                            sdaDataAdapter.Fill(dtDataTable)
                            If dtDataTable.Rows.Count > 0 Then
                                ' The first row is taken without an ORDER BY, so when several rows
                                ' match, which one is returned is not defined. The rest are
                                ' discarded. The cast requires clsDtRR_LoginAlias to create its
                                ' rows as clsDrRR_LoginAlias.
                                drReturn = DirectCast(dtDataTable.Rows(0), clsDrRR_LoginAlias)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch eX As System.Threading.ThreadAbortException
            ' Ignore
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataRow: Error retrieving data from table ""RR_LoginAlias"": " & eX.Message, eX)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Get schemaless clsDrRR_LoginAlias object containing a single row from table "RR_LoginAlias".
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameter objects used to supply the value(s) for the field(s) to use in the WHERE condition of the SELECT statement.</param>
    ''' <returns>clsDrRR_LoginAlias object or Nothing.</returns>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrRR_LoginAlias

        Dim drReturn As clsDrRR_LoginAlias = Nothing

        Try

            ' Collects one condition per parameter, either LIKE or equality depending on the value
            ' type.
            Dim lstConditionList As New List(Of String)
            Dim strSQL As String = "SELECT " & _
                "[Type], " & _
                "[ID], " & _
                "[SID], " & _
                "[LoginID]" & _
            " FROM [RR_LoginAlias]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    ' String values are compared with LIKE, so the caller must put any % or _
                    ' wildcards into the value. A string with no wildcards matches only that text.
                    ' Values of any other type use an equality test.
                    lstConditionList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstConditionList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (lstConditionList.Count > 0) Then
                strSQL += " WHERE " & Join(lstConditionList.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The caller's parameter objects join this command's collection, so each call
                    ' needs newly created ones.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        Using dtDataTable As New clsDtRR_LoginAlias
                            sdaDataAdapter.Fill(dtDataTable)
                            If dtDataTable.Rows.Count > 0 Then
                                ' When several rows match the LIKE conditions, only one is
                                ' returned, and with no ORDER BY which one is not defined.
                                drReturn = DirectCast(dtDataTable.Rows(0), clsDrRR_LoginAlias)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch eX As System.Threading.ThreadAbortException
            ' Ignore
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataRow: Error retrieving data from table ""RR_LoginAlias"": " & eX.Message, eX)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Get schemaless clsDrRR_LoginAlias object containing a single row from table "RR_LoginAlias".
    ''' </summary>
    ''' <param name="bytType">Value for [Type] field, used in WHERE condition of the SELECT statement.</param>
    ''' <param name="intID">Value for [ID] field, used in WHERE condition of the SELECT statement.</param>
    ''' <param name="strSID">Value for [SID] field, used in WHERE condition of the SELECT statement.</param>
    ''' <returns>clsDrRR_LoginAlias object or Nothing.</returns>
    ''' <remarks>All three primary key fields are used in the WHERE condition of the SELECT statement. These are: [Type], [ID], [SID].</remarks>
    Friend Shared Function GetDataRow( _
        ByVal bytType As Byte, _
        ByVal intID As Int32, _
        ByVal strSID As String _
    ) As clsDrRR_LoginAlias

        Dim drReturn As clsDrRR_LoginAlias = Nothing

        Try

            Const strSQL As String = "SELECT " & _
                "[Type], " & _
                "[ID], " & _
                "[SID], " & _
                "[LoginID]" & _
            " FROM [RR_LoginAlias]" & _
            " WHERE [Type] = @Type" & _
              " AND [ID] = @ID" & _
              " AND [SID] = @SID"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@Type", bytType)
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    ' AddWithValue infers each type from the value. Byte and Int32 become TinyInt
                    ' and Int, but a String is sent as NVarChar here, whereas the other methods
                    ' send @SID as VarChar.
                    scCommand.Parameters.AddWithValue("@SID", strSID)
                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        Using dtDataTable As New clsDtRR_LoginAlias
                            sdaDataAdapter.Fill(dtDataTable)
                            If dtDataTable.Rows.Count > 0 Then
                                ' A match on all three key fields is expected to give at most one
                                ' row, and only the first is returned.
                                drReturn = DirectCast(dtDataTable.Rows(0), clsDrRR_LoginAlias)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch eX As System.Threading.ThreadAbortException
            ' Ignore
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataRow: Error retrieving data from table ""RR_LoginAlias"": " & eX.Message, eX)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Get schemaless clsDtRR_LoginAlias object containing all rows from table "RR_LoginAlias".
    ''' </summary>
    ''' <returns>clsDtRR_LoginAlias object (inherits from System.Data.DataTable) containing (potentially multiple) rows.</returns>
    Friend Shared Function GetDataTable() As clsDtRR_LoginAlias

        Dim dtDataTable As clsDtRR_LoginAlias

        Try

            Const strSQL As String = "SELECT " & _
                "[Type], " & _
                "[ID], " & _
                "[SID], " & _
                "[LoginID]" & _
            " FROM [RR_LoginAlias]"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        dtDataTable = New clsDtRR_LoginAlias
                        ' An empty table yields an empty clsDtRR_LoginAlias, never Nothing. The
                        ' table is not disposed here, so the caller owns it.
                        sdaDataAdapter.Fill(dtDataTable)
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch eX As System.Threading.ThreadAbortException
            ' Ignore
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & eX.Message, eX)
        End Try

        ' Every path that reaches this return has assigned dtDataTable, because any failure before
        ' the Fill throws.
        Return dtDataTable

    End Function

End Class
