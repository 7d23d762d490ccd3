' Reads and writes rows of the DORREZO_UserField table through parameterised SQL, with Number as
' the key that every update and insert binds. Each write exists in a self-connecting form, a form
' on the caller's open connection and a form on that connection plus a transaction. The full-row
' forms bind all eight columns, while the ParamArray forms build the SET or WHERE list from the
' names of the SqlParameter objects passed in. The lookups fill a clsDtDORREZO_UserField table and
' hand back its first row or Nothing. No state is kept between calls, and every failure other than
' a thread abort reaches the caller as an ApplicationException that names the method and holds the
' original exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_UserField

    ''' <summary>
    ''' Data access for DORREZO_UserField, keyed by Number. Each write comes in three forms: its own
    ''' connection from Settings.RmsConnectionString, the caller's connection, or the caller's
    ''' connection and transaction. This form opens and closes its own connection, so it never
    ''' joins a transaction the caller holds.
    ''' </summary>
    Friend Shared Sub Insert(intNumber As Int32, strName As String, shtFType As Int16, intLength As Int32, strFormat As String, intFormat1 As Int32, intFormat2 As Int32, strListValues As String)
        Try
            ' All eight columns are written, Number included, so the caller chooses the key; a
            ' server error such as a key or constraint violation comes back through the general
            ' Catch below.
            Dim strSql As String = "INSERT INTO [DORREZO_UserField] ([Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]) VALUES (@Number, @Name, @FType, @Length, @Format, @Format1, @Format2, @ListValues)"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    ' Fifteen seconds per statement; a statement that runs longer raises a
                    ' SqlException, which is wrapped like any other failure.
                    scCommand.CommandTimeout = 15

                    scCommand.Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                    ' Name and Format are bound as given with no size, so SqlClient sizes them
                    ' from the value; only ListValues below turns Nothing into DBNull.
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    scCommand.Parameters.Add("@FType", SqlDbType.SmallInt).Value = shtFType
                    scCommand.Parameters.Add("@Length", SqlDbType.Int).Value = intLength
                    scCommand.Parameters.Add("@Format", SqlDbType.NVarChar).Value = strFormat
                    scCommand.Parameters.Add("@Format1", SqlDbType.Int).Value = intFormat1
                    scCommand.Parameters.Add("@Format2", SqlDbType.Int).Value = intFormat2

                    ' Nothing becomes DBNull so the column is stored as NULL; ListValues is bound
                    ' as VarChar, unlike the NVarChar text columns above.
                    If strListValues Is Nothing Then
                        scCommand.Parameters.Add("@ListValues", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ListValues", SqlDbType.VarChar).Value = strListValues
                    End If

                    ' The affected-row count is ignored; success means only that the server raised
                    ' no error.
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so the general Catch below does not wrap it.
            Throw
        Catch ex As Exception
            ' Every other failure, including a SqlException or a timeout, is rethrown with the
            ' method name and the original message prefixed; the original exception stays
            ' available as InnerException.
            Throw New ApplicationException("clsDbDORREZO_UserField.Insert: Error inserting record to table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the caller's connection, which must already be open; it is neither opened nor closed
    ''' here, so several calls can share it. If that connection has a pending local transaction,
    ''' SqlClient refuses a command that lacks it, so the overload taking the transaction must be
    ''' used then.
    ''' </summary>
    Friend Shared Sub Insert(scConnection As SqlConnection, intNumber As Int32, strName As String, shtFType As Int16, intLength As Int32, strFormat As String, intFormat1 As Int32, intFormat2 As Int32, strListValues As String)
        Try
            Dim strSql As String = "INSERT INTO [DORREZO_UserField] ([Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]) VALUES (@Number, @Name, @FType, @Length, @Format, @Format1, @Format2, @ListValues)"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@FType", SqlDbType.SmallInt).Value = shtFType
                scCommand.Parameters.Add("@Length", SqlDbType.Int).Value = intLength
                scCommand.Parameters.Add("@Format", SqlDbType.NVarChar).Value = strFormat
                scCommand.Parameters.Add("@Format1", SqlDbType.Int).Value = intFormat1
                scCommand.Parameters.Add("@Format2", SqlDbType.Int).Value = intFormat2

                If strListValues Is Nothing Then
                    scCommand.Parameters.Add("@ListValues", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ListValues", SqlDbType.VarChar).Value = strListValues
                End If

                scCommand.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.Insert: Error inserting record to table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enlists the insert in the caller's transaction, which must belong to scConnection; nothing
    ''' here commits or rolls back, so the row persists only if the caller commits.
    ''' </summary>
    Friend Shared Sub Insert(scConnection As SqlConnection, stTransaction As SqlTransaction, intNumber As Int32, strName As String, shtFType As Int16, intLength As Int32, strFormat As String, intFormat1 As Int32, intFormat2 As Int32, strListValues As String)
        Try
            Dim strSql As String = "INSERT INTO [DORREZO_UserField] ([Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]) VALUES (@Number, @Name, @FType, @Length, @Format, @Format1, @Format2, @ListValues)"

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@FType", SqlDbType.SmallInt).Value = shtFType
                scCommand.Parameters.Add("@Length", SqlDbType.Int).Value = intLength
                scCommand.Parameters.Add("@Format", SqlDbType.NVarChar).Value = strFormat
                scCommand.Parameters.Add("@Format1", SqlDbType.Int).Value = intFormat1
                scCommand.Parameters.Add("@Format2", SqlDbType.Int).Value = intFormat2

                If strListValues Is Nothing Then
                    scCommand.Parameters.Add("@ListValues", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ListValues", SqlDbType.VarChar).Value = strListValues
                End If

                ' A failure leaves the transaction as it is for the caller to roll back; this
                ' method only wraps the exception.
                scCommand.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.Insert: Error inserting record to table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites every non-key column of the row whose Number matches, so callers must pass
    ''' current values for columns meant to stay unchanged, or use the ParamArray overload to set
    ''' only some columns.
    ''' </summary>
    Friend Shared Sub Update(intNumber As Int32, strName As String, shtFType As Int16, intLength As Int32, strFormat As String, intFormat1 As Int32, intFormat2 As Int32, strListValues As String)
        Try
            ' Number appears only in WHERE, so no overload here can change a row's key.
            Dim strSql As String = "UPDATE [DORREZO_UserField] SET [Name] = @Name, [FType] = @FType, [Length] = @Length, [Format] = @Format, [Format1] = @Format1, [Format2] = @Format2, [ListValues] = @ListValues WHERE [Number] = @Number"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15

                    scCommand.Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    scCommand.Parameters.Add("@FType", SqlDbType.SmallInt).Value = shtFType
                    scCommand.Parameters.Add("@Length", SqlDbType.Int).Value = intLength
                    scCommand.Parameters.Add("@Format", SqlDbType.NVarChar).Value = strFormat
                    scCommand.Parameters.Add("@Format1", SqlDbType.Int).Value = intFormat1
                    scCommand.Parameters.Add("@Format2", SqlDbType.Int).Value = intFormat2

                    ' A Nothing ListValues clears the stored list to NULL rather than leaving the
                    ' old value in place.
                    If strListValues Is Nothing Then
                        scCommand.Parameters.Add("@ListValues", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ListValues", SqlDbType.VarChar).Value = strListValues
                    End If

                    ' If no row has this Number, zero rows change and no error is raised; the
                    ' count is not returned.
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.Update: Error updating record in table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub Update(intNumber As Int32, ParamArray aspParams As SqlParameter())
        Dim lstUpdates As New List(Of String)

        Try
            For Each spParam In aspParams
                ' Names are checked before any connection opens. The throw sits inside the Try, so
                ' the caller receives it wrapped, with the Update prefix added before this
                ' message.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The parameter name minus its leading @ characters becomes the column name, so it
                ' must match a DORREZO_UserField column; only the value travels as a bound
                ' parameter.
                lstUpdates.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With no parameters the SET list is empty, the statement does not parse, and the
            ' server error comes back as an ApplicationException.
            Dim strSql As String = "UPDATE [DORREZO_UserField] SET " & String.Join(", ", lstUpdates.ToArray) & " WHERE [Number] = @Number"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' @Number is supplied here from intNumber, so callers pass only the columns to
                    ' set.
                    scCommand.Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                    ' AddRange attaches the caller's own SqlParameter objects to this command;
                    ' SqlClient does not let one parameter belong to two collections, so build
                    ' fresh parameters for each call instead of reusing them.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.Update: Error updating record in table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same full-row update on the caller's open connection, which stays open afterwards; like the
    ''' matching Insert, it cannot run while that connection has a pending transaction.
    ''' </summary>
    Friend Shared Sub Update(scConnection As SqlConnection, intNumber As Int32, strName As String, shtFType As Int16, intLength As Int32, strFormat As String, intFormat1 As Int32, intFormat2 As Int32, strListValues As String)
        Try
            Dim strSql As String = "UPDATE [DORREZO_UserField] SET [Name] = @Name, [FType] = @FType, [Length] = @Length, [Format] = @Format, [Format1] = @Format1, [Format2] = @Format2, [ListValues] = @ListValues WHERE [Number] = @Number"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@FType", SqlDbType.SmallInt).Value = shtFType
                scCommand.Parameters.Add("@Length", SqlDbType.Int).Value = intLength
                scCommand.Parameters.Add("@Format", SqlDbType.NVarChar).Value = strFormat
                scCommand.Parameters.Add("@Format1", SqlDbType.Int).Value = intFormat1
                scCommand.Parameters.Add("@Format2", SqlDbType.Int).Value = intFormat2

                If strListValues Is Nothing Then
                    scCommand.Parameters.Add("@ListValues", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ListValues", SqlDbType.VarChar).Value = strListValues
                End If

                scCommand.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.Update: Error updating record in table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Partial update on the caller's open connection; the SET list is built exactly as in the
    ''' self-connecting ParamArray form, so the same naming rule, the empty-list outcome and the
    ''' one-collection rule for parameters all apply.
    ''' </summary>
    Friend Shared Sub Update(scConnection As SqlConnection, intNumber As Int32, ParamArray aspParams As SqlParameter())
        Dim lstUpdates As New List(Of String)

        Try
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstUpdates.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSql As String = "UPDATE [DORREZO_UserField] SET " & String.Join(", ", lstUpdates.ToArray) & " WHERE [Number] = @Number"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.Update: Error updating record in table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full-row update inside the caller's transaction on scConnection; the change is undone if the
    ''' caller rolls back and kept only if it commits.
    ''' </summary>
    Friend Shared Sub Update(scConnection As SqlConnection, stTransaction As SqlTransaction, intNumber As Int32, strName As String, shtFType As Int16, intLength As Int32, strFormat As String, intFormat1 As Int32, intFormat2 As Int32, strListValues As String)
        Try
            Dim strSql As String = "UPDATE [DORREZO_UserField] SET [Name] = @Name, [FType] = @FType, [Length] = @Length, [Format] = @Format, [Format1] = @Format1, [Format2] = @Format2, [ListValues] = @ListValues WHERE [Number] = @Number"

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@FType", SqlDbType.SmallInt).Value = shtFType
                scCommand.Parameters.Add("@Length", SqlDbType.Int).Value = intLength
                scCommand.Parameters.Add("@Format", SqlDbType.NVarChar).Value = strFormat
                scCommand.Parameters.Add("@Format1", SqlDbType.Int).Value = intFormat1
                scCommand.Parameters.Add("@Format2", SqlDbType.Int).Value = intFormat2

                If strListValues Is Nothing Then
                    scCommand.Parameters.Add("@ListValues", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ListValues", SqlDbType.VarChar).Value = strListValues
                End If

                scCommand.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.Update: Error updating record in table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Partial update inside the caller's transaction, combining the name-built SET list with the
    ''' transaction binding; scConnection must be the connection the transaction was started on.
    ''' </summary>
    Friend Shared Sub Update(scConnection As SqlConnection, stTransaction As SqlTransaction, intNumber As Int32, ParamArray aspParams As SqlParameter())
        Dim lstUpdates As New List(Of String)

        Try
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstUpdates.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSql As String = "UPDATE [DORREZO_UserField] SET " & String.Join(", ", lstUpdates.ToArray) & " WHERE [Number] = @Number"

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@Number", SqlDbType.Int).Value = intNumber
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.Update: Error updating record in table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first row of the whole table, or Nothing when the table is empty. There is no
    ''' ORDER BY, so when the table holds several rows the server decides which one comes first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrDORREZO_UserField
        Dim drData As clsDrDORREZO_UserField = Nothing

        Try
            Dim strSql As String = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField]"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15

                    Using saAdapter As New SqlDataAdapter(scCommand)
                        Using dtData As New clsDtDORREZO_UserField
                            ' Fill reads every row of the result into the typed table even though
                            ' only the first is returned.
                            saAdapter.Fill(dtData)

                            If dtData.Rows.Count > 0 Then
                                ' The cast relies on clsDtDORREZO_UserField producing
                                ' clsDrDORREZO_UserField rows; any other row type throws
                                ' InvalidCastException, which is wrapped below.
                                drData = DirectCast(dtData.Rows(0), clsDrDORREZO_UserField)
                            End If
                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataRow: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try

        ' Nothing on an empty result, so callers must check before reading columns.
        Return drData
    End Function

    Friend Shared Function GetDataRow(ParamArray aspParams As SqlParameter()) As clsDrDORREZO_UserField
        Dim drData As clsDrDORREZO_UserField = Nothing

        Try
            Dim lstWheres As New List(Of String)

            Dim strSql As String = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Each parameter name minus the "@" becomes the column it filters, so "@Name"
                ' gives "[Name] = @Name", and names must match DORREZO_UserField columns. Trim
                ' also strips a trailing "@", unlike TrimStart in Update. A DBNull value gives
                ' "= NULL", which matches no row under default ANSI_NULLS.
                lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstWheres.Count > 0 Then
                ' Conditions are joined with AND, so a row must satisfy every one to be returned.
                strSql &= " WHERE " & Join(lstWheres.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The same objects that named the WHERE columns are bound here as the values;
                    ' they join this command's collection, so they cannot be reused in another
                    ' command.
                    scCommand.Parameters.AddRange(aspParams)

                    Using saAdapter As New SqlDataAdapter(scCommand)
                        Using dtData As New clsDtDORREZO_UserField
                            saAdapter.Fill(dtData)

                            If dtData.Rows.Count > 0 Then
                                ' When several rows match, the one returned is whichever the
                                ' server sends first, as there is no ORDER BY.
                                drData = DirectCast(dtData.Rows(0), clsDrDORREZO_UserField)
                            End If
                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataRow: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try

        Return drData
    End Function

    ''' <summary>
    ''' Works like the filtered GetDataRow, but string values are compared with LIKE; no wildcards
    ''' are added here, so the caller puts any % or _ into the value.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ParamArray aspParams As SqlParameter()) As clsDrDORREZO_UserField
        Dim drData As clsDrDORREZO_UserField = Nothing

        Try
            Dim lstWheres As New List(Of String)

            Dim strSql As String = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The choice follows the runtime type of Value: "Cod%" for @Name gives [Name] LIKE
                ' @Name, while a Short 2 for @FType gives [FType] = @FType. A Nothing or DBNull
                ' value is not a String, so it takes the = branch.
                If TypeOf spParam.Value Is String Then
                    lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWheres.Count > 0 Then
                strSql &= " WHERE " & Join(lstWheres.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using saAdapter As New SqlDataAdapter(scCommand)
                        Using dtData As New clsDtDORREZO_UserField
                            saAdapter.Fill(dtData)

                            If dtData.Rows.Count > 0 Then
                                drData = DirectCast(dtData.Rows(0), clsDrDORREZO_UserField)
                            End If
                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataRow: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try

        ' Nothing when no row matches, the same contract as the other lookups.
        Return drData
    End Function

End Class
