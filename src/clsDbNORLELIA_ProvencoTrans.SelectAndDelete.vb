Partial Friend NotInheritable Class clsDbNORLELIA_ProvencoTrans

#Region " Public Methods "

    ''' <summary>
    ''' Retrieves all data from the table.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsNORLELIA_ProvencoTrans

        ' Returns every row in the given order. strOrderBy is appended to the SQL as is, so it
        ' must be valid ORDER BY text such as "[ProvencoTransNo] DESC". An empty value leaves a
        ' bare ORDER BY, and the resulting syntax error comes back as an ApplicationException.
        Try
            ' Create the command text.
            Dim strSql As String = _
                                  "SELECT " & _
                                    "[ID], " & _
                                    "[ProvencoTransNo], " & _
                                    "[RMSTransactionNo], " & _
                                    "[RctData], " & _
                                    "[ProFlag] " & _
                                  "FROM [NORLELIA_ProvencoTrans] " & _
                                  "ORDER BY " & strOrderBy

            ' Create the database command.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                ' Fifteen seconds, half the SqlCommand default of 30. A slower query fails with a
                ' timeout, which the catch below wraps.
                scCommand.CommandTimeout = 15

                ' Create the database data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create the destination dataset.
                    Dim dsDataSet As New clsDsNORLELIA_ProvencoTrans

                    ' Fill the dataset.
                    sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProvencoTrans")

                    ' Returning inside the Using blocks still disposes the command and adapter,
                    ' and the filled dataset does not depend on them. Fill opens a closed
                    ' connection and closes it again afterwards, but leaves an already open
                    ' connection open.
                    Return dsDataSet

                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            ' Rethrown as is, so a thread abort is not wrapped into an ApplicationException like
            ' other errors.
            Throw

        Catch excError As Exception
            ' The original exception is kept as InnerException, so SQL error details stay
            ' reachable.
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataSet: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & excError.Message, excError)

        End Try

    End Function

    ''' <summary>
    ''' Loads a database dataset using the given parameter values.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_ProvencoTrans

        ' Filters on exact equality, one condition per parameter, joined with AND. Each
        ' SqlParameter is added to this command's collection, and one parameter object can belong
        ' to only one collection, so callers need fresh parameter objects for each call.
        Try
            ' Create the command text.
            Dim strSql As String = _
                                  "SELECT " & _
                                    "[ID], " & _
                                    "[ProvencoTransNo], " & _
                                    "[RMSTransactionNo], " & _
                                    "[RctData], " & _
                                    "[ProFlag] " & _
                                  "FROM [NORLELIA_ProvencoTrans]"

            ' Build the list of parameters.
            Dim asParams As New List(Of String)
            ' With no parameters no WHERE clause is added and the whole table is returned.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Make sure the parameter is valid.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Checked before any SQL is built, because the name serves both as the column
                    ' name and as the placeholder.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The parameter name without its "@" is used as the column name, so it must spell
                ' a column of this table. Example: "@RMSTransactionNo" yields "[RMSTransactionNo]
                ' = @RMSTransactionNo". Trim removes "@" from both ends, not only the front.
                asParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Add in the dynamic WHERE clause.
            If asParams.Count > 0 Then strSql &= " WHERE " & Join(asParams.ToArray(), " AND ")

            ' Create the database command.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' Add the parameters to the database command.
                scCommand.Parameters.AddRange(aspParams)


                ' Create the database data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create the destination dataset.
                    Dim dsDataSet As New clsDsNORLELIA_ProvencoTrans

                    ' Fill the dataset.
                    sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProvencoTrans")

                    ' The caller owns the returned dataset; it holds only the rows matched at fill
                    ' time.
                    Return dsDataSet

                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataSet: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & excError.Message, excError)

        End Try

    End Function


    ''' <summary>
    ''' Loads a database dataset using the given parameter values.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_ProvencoTrans

        ' Same filter as GetDataSet, with strOrderBy appended verbatim after the WHERE clause
        ' under the same rules as the sort-only overload.
        Try
            ' Create the command text.
            Dim strSql As String = _
                                  "SELECT " & _
                                    "[ID], " & _
                                    "[ProvencoTransNo], " & _
                                    "[RMSTransactionNo], " & _
                                    "[RctData], " & _
                                    "[ProFlag] " & _
                                  "FROM [NORLELIA_ProvencoTrans]"

            ' Build the list of parameters.
            Dim asParams As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Make sure the parameter is valid.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Same name-to-column mapping as in GetDataSet: the parameter name must match a
                ' column.
                asParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Add in the dynamic WHERE clause.
            If asParams.Count > 0 Then strSql &= " WHERE " & Join(asParams.ToArray(), " AND ")
            ' Add in the dynamic Sort clause.
            strSql &= " ORDER BY " & strOrderBy

            ' Create the database command.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' Add the parameters to the database command.
                scCommand.Parameters.AddRange(aspParams)


                ' Create the database data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create the destination dataset.
                    Dim dsDataSet As New clsDsNORLELIA_ProvencoTrans

                    ' Fill the dataset.
                    sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProvencoTrans")

                    Return dsDataSet

                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataSet: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & excError.Message, excError)

        End Try

    End Function


    ''' <summary>
    ''' Loads a database dataset using the given parameter values, where string parameter values are matched
    ''' using the SQL LIKE operator with wildcard ("_") matching.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_ProvencoTrans

        ' Like GetDataSet, but a String value is compared with LIKE. "_" in it matches any single
        ' character and "%" any run of characters, and a string without wildcards matches as with
        ' equality.
        Try
            ' Create the command text.
            Dim strSql As String = _
                                  "SELECT " & _
                                    "[ID], " & _
                                    "[ProvencoTransNo], " & _
                                    "[RMSTransactionNo], " & _
                                    "[RctData], " & _
                                    "[ProFlag] " & _
                                  "FROM [NORLELIA_ProvencoTrans]"

            ' Build the list of parameters.
            Dim asParams As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Make sure the parameter is valid.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Only the runtime type of Value decides the operator, so a number passed as text
                ' such as "42" is still matched with LIKE. A DBNull value falls to the equality
                ' branch, and equality with NULL matches no row.
                If TypeOf spParam.Value Is String Then
                    asParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Add in the dynamic WHERE clause.
            If asParams.Count > 0 Then strSql &= " WHERE " & Join(asParams.ToArray(), " AND ")

            ' Create the database command.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' Add the parameters to the database command.
                scCommand.Parameters.AddRange(aspParams)

                ' Create the database data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create the destination dataset.
                    Dim dsDataSet As New clsDsNORLELIA_ProvencoTrans

                    ' Fill the dataset.
                    sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProvencoTrans")

                    Return dsDataSet

                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataSet: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & excError.Message, excError)

        End Try

    End Function

    ''' <summary>
    ''' Loads a database dataset using the given parameter values, where string parameter values are matched
    ''' using the SQL LIKE operator with wildcard ("_") matching.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_ProvencoTrans

        ' Combines the LIKE matching of GetDataSetLike with the verbatim sort of GetDataSetSort.
        ' The sort text goes after the WHERE clause.
        Try
            ' Create the command text.
            Dim strSql As String = _
                                  "SELECT " & _
                                    "[ID], " & _
                                    "[ProvencoTransNo], " & _
                                    "[RMSTransactionNo], " & _
                                    "[RctData], " & _
                                    "[ProFlag] " & _
                                  "FROM [NORLELIA_ProvencoTrans]"

            ' Build the list of parameters.
            Dim asParams As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Make sure the parameter is valid.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Same type test as GetDataSetLike: String values use LIKE, all others use
                ' equality.
                If TypeOf spParam.Value Is String Then
                    asParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Add in the dynamic WHERE clause.
            If asParams.Count > 0 Then strSql &= " WHERE " & Join(asParams.ToArray(), " AND ")

            ' Add in the dynamic Sort clause.
            strSql &= " ORDER BY " & strOrderBy

            ' Create the database command.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' Add the parameters to the database command.
                scCommand.Parameters.AddRange(aspParams)

                ' Create the database data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create the destination dataset.
                    Dim dsDataSet As New clsDsNORLELIA_ProvencoTrans

                    ' Fill the dataset.
                    sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProvencoTrans")

                    Return dsDataSet

                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataSet: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & excError.Message, excError)

        End Try

    End Function

    ''' <summary>
    ''' Loads a database dataset containing all records of the table.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
                                      ByVal stTransaction As SqlClient.SqlTransaction) As clsDsNORLELIA_ProvencoTrans
        ' Unfiltered, unsorted load of the whole table. Row order is whatever the server returns.
        Try
            ' Create the command text.
            Dim strSql As String = _
                                  "SELECT " & _
                                    "[ID], " & _
                                    "[ProvencoTransNo], " & _
                                    "[RMSTransactionNo], " & _
                                    "[RctData], " & _
                                    "[ProFlag] " & _
                                  "FROM [NORLELIA_ProvencoTrans]"

            ' Create the database command.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' Create the database data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create the destination dataset.
                    Dim dsDataSet As New clsDsNORLELIA_ProvencoTrans

                    ' Fill the dataset.
                    sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProvencoTrans")

                    Return dsDataSet

                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetRecord: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & excError.Message, excError)

        End Try

    End Function

    ''' <summary>
    ''' Loads a database dataset containing the records selected by the parameter values given.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
                                      ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_ProvencoTrans
        ' Same query as GetDataSet with parameters: exact equality on every parameter, and all
        ' rows when none are given.
        Try
            ' Create the command text.
            Dim strSql As String = _
                                  "SELECT " & _
                                    "[ID], " & _
                                    "[ProvencoTransNo], " & _
                                    "[RMSTransactionNo], " & _
                                    "[RctData], " & _
                                    "[ProFlag] " & _
                                  "FROM [NORLELIA_ProvencoTrans]"

            ' Build the list of parameters.
            Dim asParams As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Make sure the parameter is valid.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                asParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Add in the dynamic WHERE clause.
            If asParams.Count > 0 Then strSql &= " WHERE " & Join(asParams.ToArray(), " AND ")

            ' Create the database command.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' Add the parameters to the database command.
                scCommand.Parameters.AddRange(aspParams)

                ' Create the database data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create the destination dataset.
                    Dim dsDataSet As New clsDsNORLELIA_ProvencoTrans

                    ' Fill the dataset.
                    sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProvencoTrans")

                    Return dsDataSet

                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetRecord: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & excError.Message, excError)

        End Try

    End Function

    ''' <summary>
    ''' Loads a database dataset containing the records selected by the parameter values given,
    ''' where string parameter values are matched using the SQL LIKE operator with wildcard ("_") matching.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, _
                                      ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_ProvencoTrans
        ' Same query as GetDataSetLike: strings use LIKE, other values equality.
        Try
            ' Create the command text.
            Dim strSql As String = _
                                  "SELECT " & _
                                    "[ID], " & _
                                    "[ProvencoTransNo], " & _
                                    "[RMSTransactionNo], " & _
                                    "[RctData], " & _
                                    "[ProFlag] " & _
                                  "FROM [NORLELIA_ProvencoTrans]"

            ' Build the list of parameters.
            Dim asParams As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Make sure the parameter is valid.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    asParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Add in the dynamic WHERE clause.
            If asParams.Count > 0 Then strSql &= " WHERE " & Join(asParams.ToArray(), " AND ")

            ' Create the database command.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' Add the parameters to the database command.
                scCommand.Parameters.AddRange(aspParams)

                ' Create the database data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create the destination dataset.
                    Dim dsDataSet As New clsDsNORLELIA_ProvencoTrans

                    ' Fill the dataset.
                    sdaDataAdapter.Fill(dsDataSet, "NORLELIA_ProvencoTrans")

                    Return dsDataSet

                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetRecord: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & excError.Message, excError)

        End Try

    End Function


    ''' <summary>
    ''' Deletes all data in the table.
    ''' </summary>
    Friend Shared Sub Delete()

        ' Opens its own connection from Settings.RmsConnectionString with no transaction, so the
        ' delete commits at once and cannot be rolled back together with a caller's work.
        Try
            ' Create the command text.
            Dim strSql As String = _
                                  "DELETE FROM [NORLELIA_ProvencoTrans]"

            ' Create the database connection.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                ' Open the database connection.
                scConnection.Open()

                ' Create the database command.
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15

                    ' Execute the database command.
                    scCommand.ExecuteNonQuery()

                End Using

                ' Close the database connection.
                scConnection.Close()
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.Delete: Error deleting data from table ""NORLELIA_ProvencoTrans"": " & excError.Message, excError)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes all data in the table.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection)

        ' The connection must already be open. If it has an open transaction, this command carries
        ' none and ExecuteNonQuery throws, so use the overload that takes the transaction.
        Try
            ' Create the command text.
            Dim strSql As String = _
                                  "DELETE FROM [NORLELIA_ProvencoTrans]"

            ' Create the database command.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                ' Execute the database command.
                scCommand.ExecuteNonQuery()

            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.Delete: Error deleting data from table ""NORLELIA_ProvencoTrans"": " & excError.Message, excError)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes all data in the table.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction)

        ' The delete belongs to stTransaction and is undone if the caller rolls it back.
        Try
            ' Create the command text.
            Dim strSql As String = _
                                  "DELETE FROM [NORLELIA_ProvencoTrans]"

            ' Create the database command.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' Execute the database command.
                scCommand.ExecuteNonQuery()

            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.Delete: Error deleting data from table ""NORLELIA_ProvencoTrans"": " & excError.Message, excError)

        End Try

    End Sub

    ''' <summary>
    ''' Looks up the data row from the table that matches the given parameter values.
    ''' </summary>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDbNORLELIA_ProvencoTrans.clsDtNORLELIA_ProvencoTrans, _
                          ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbNORLELIA_ProvencoTrans.clsDrNORLELIA_ProvencoTrans
        ' Builds a DataTable.Select filter expression, not SQL. Values are written into the text
        ' rather than bound, and column names appear without brackets.
        Dim asParams As New List(Of String)

        ' Any failure, including a filter that names an unknown column, is wrapped as an
        ' ApplicationException.
        Try
            ' Build the list of parameters.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Make sure the parameter is valid.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Substring(1) below drops only the first character, which this check
                    ' guarantees is "@".
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' String is tested before IsNumeric, which is also True for text like "123", so
                ' such a value is still compared as quoted text. Example: the value A'B becomes
                ' ProvencoTransNo = 'A''B'. Boolean is likewise tested before IsNumeric, which
                ' accepts Boolean values too, so flags are written as 'True' or 'False'. For
                ' numbers the invariant format keeps a period as the decimal point: 1234.5 is
                ' written as "1234.5", not "1234,5".
                If TypeOf spParam.Value Is String Then
                    ' Strings must have quotes around them, and single-quotes within them must be escaped with another single-quote.
                    asParams.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, String).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    ' Convert boolean values to quoted text.
                    asParams.Add(spParam.ParameterName.Substring(1) & " = '" & CBool(spParam.Value) & "'")
                ElseIf TypeOf spParam.Value Is DateTime Then
                    ' Format dates in the invariant culture, delimited as date literals.
                    asParams.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' Numbers should be converted to ISO invariant number format, to ensure period is used instead of comma as the decimal point (if culture otherwise).
                    asParams.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    ' A DBNull value reaches this branch and throws. A Nothing value fails on
                    ' GetType with a NullReferenceException, which the catch wraps.
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' Perform the query and return the array of rows that match the query parameters.
            Dim adrRows() As clsDbNORLELIA_ProvencoTrans.clsDrNORLELIA_ProvencoTrans = dtTable.Select(Join(asParams.ToArray(), " AND "))

            ' Return the first data row in the array, or if the list was empty then set a null reference.
            If adrRows Is Nothing OrElse adrRows.Length = 0 Then
                ' Select returns an empty array when nothing matches, so callers must check for
                ' Nothing.
                Return Nothing
            Else
                ' Only the first match is returned, in the table's current row order, since no
                ' sort is given. With no parameters the filter is empty and Select returns every
                ' row, so this is the first row of the table.
                Return adrRows(0)
            End If

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.LookupDataRowFromTable: Error filtering data in table ""NORLELIA_ProvencoTrans"": " & excError.Message, excError)

        End Try

    End Function

#End Region

End Class
