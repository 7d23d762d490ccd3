' Reads, deletes and filters rows of the POP_FilterDetails table with ADO.NET. The query methods
' turn each SqlParameter's name into a column condition: equality, or LIKE for string values in
' the Like variants. They join the conditions with AND, optionally append a checked ORDER BY, and
' fill a new clsDsPOP_FilterDetails through a SqlDataAdapter on the caller's connection and
' transaction. The Delete overloads remove every row, either on a connection they open from
' Settings.RmsConnectionString or on the caller's. The Lookup methods do not touch the database;
' they filter an already loaded clsDtPOP_FilterDetails with a DataTable.Select expression. Every
' method here is Shared and keeps no state between calls, and failures inside each Try reach the
' caller as an ApplicationException wrapping the original error.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports ValtaVio.modDeclarations

Partial Friend NotInheritable Class clsDbPOP_FilterDetails

#Region " TableAdapter for 'POP_FilterDetails' as DataSet "

    ''' <summary>
    ''' Gets a collection of data stored in table "POP_FilterDetails".
    ''' </summary>
    ''' <returns>A collection of data.</returns>
    Friend Shared Function GetDataSet( _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter _
    ) As clsDsPOP_FilterDetails
        Try

            ' Collects one condition per parameter. They are joined with AND further down, so
            ' every parameter passed narrows the result.
            Dim lstElementsToSelect As New System.Collections.Generic.List(Of String)
            Dim strCommandText As String
            ' The same seven columns appear in every SELECT in this file and in ValidateOrderBy's
            ' list, so adding or renaming a column means changing each of them.
            strCommandText = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

            ' Add fields that will be used as selection creiteria.
            For Each spParam As SqlParameter In aspParams
                ' The parameter name serves as both the column name and the placeholder in the
                ' text, so it must carry the '@' for the placeholder to bind. This exception is
                ' raised inside the Try, so it reaches the caller wrapped by the catch at the end.
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ' For a parameter named "@FilterType" this adds "[FilterType] = @FilterType". The
                ' value itself never goes into the text; it is only bound through the parameter.
                lstElementsToSelect.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Add criteria to query statement.
            If (lstElementsToSelect.Count > 0) Then
                ' With @FilterType and @FilterName the text ends "WHERE [FilterType] = @FilterType
                ' AND [FilterName] = @FilterName". With no parameters no WHERE is added, and every
                ' row of the table is returned.
                strCommandText &= " WHERE " & Join(lstElementsToSelect.ToArray, " AND ")
            End If

            ' Runs on the caller's connection and, if one is given, inside the caller's
            ' transaction. SqlClient requires that transaction to belong to this same connection.
            Using scCommand As New SqlCommand(strCommandText, scConnection, stTransaction)

                ' Timeout in seconds; a slower query fails and is reported through the catch
                ' below.
                scCommand.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached, so their names must match
                ' the placeholders built above exactly.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsPOP_FilterDetails

                    ' Fill opens a closed connection itself and closes it again afterwards. It
                    ' loads the rows into the table named "POP_FilterDetails" in the new typed
                    ' DataSet, and an empty result still returns the DataSet, just with no rows.
                    sdaAdapter.Fill(dsDataSet, "POP_FilterDetails")

                    Return dsDataSet
                End Using
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            ' Thread aborts are passed on unchanged instead of being wrapped like other errors.
            Throw

        Catch ex As Exception
            ' Any other failure, including the missing-'@' check above, is rethrown with the table
            ' name in the message and the original exception kept as InnerException.
            Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataSet: Error retrieving data from table ""POP_FilterDetails"": " _
                & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a collection of data stored in table "POP_FilterDetails" and sorted by specified fields.
    ''' </summary>
    ''' <returns>A collection of data.</returns>
    Friend Shared Function GetDataSetSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter _
    ) As clsDsPOP_FilterDetails
        Try

            Dim lstElementsToSelect As New System.Collections.Generic.List(Of String)
            Dim strCommandText As String
            strCommandText = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

            ' Add fields that will be used as selection creiteria.
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                lstElementsToSelect.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Add criteria to query statement.
            If (lstElementsToSelect.Count > 0) Then
                ' Conditions are built exactly as in GetDataSet. ORDER BY is appended after this,
                ' so the SQL clauses stay in their required order.
                strCommandText &= " WHERE " & Join(lstElementsToSelect.ToArray, " AND ")
            End If

            ' Add sort order. 
            strCommandText &= " ORDER BY " & ValidateOrderBy(strOrderBy)

            ' The text now ends with ORDER BY and the caller's string, which ValidateOrderBy has
            ' accepted. A rejected or Nothing sort order throws before this command is created,
            ' and the catch below wraps that error.
            Using scCommand As New SqlCommand(strCommandText, scConnection, stTransaction)

                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsPOP_FilterDetails

                    sdaAdapter.Fill(dsDataSet, "POP_FilterDetails")

                    Return dsDataSet
                End Using
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataSet: Error retrieving data from table ""POP_FilterDetails"": " _
                & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a collection of data stored in table "POP_FilterDetails".
    ''' </summary>
    ''' <returns>A collection of data.</returns>
    Friend Shared Overloads Function GetDataSetLike( _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter _
    ) As clsDsPOP_FilterDetails
        Try

            Dim lstElementsToSelect As New System.Collections.Generic.List(Of String)
            Dim strCommandText As String
            strCommandText = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

            ' Add fields that will be used as selection creiteria.
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ' String values get LIKE so the caller can pass SQL wildcards; for example,
                ' "Sales%" for @FilterName matches every name starting with "Sales". Other values,
                ' including Nothing and DBNull.Value, fall to the equality branch. Under default
                ' ANSI null handling, = against NULL matches no row.
                If (TypeOf (spParam.Value) Is String) Then
                    lstElementsToSelect.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstElementsToSelect.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Add criteria to query statement.
            If (lstElementsToSelect.Count > 0) Then
                strCommandText &= " WHERE " & Join(lstElementsToSelect.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strCommandText, scConnection, stTransaction)

                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsPOP_FilterDetails

                    sdaAdapter.Fill(dsDataSet, "POP_FilterDetails")

                    Return dsDataSet
                End Using
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataSet: Error retrieving data from table ""POP_FilterDetails"": " _
                & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a collection of data stored in table "POP_FilterDetails" and sorted by specified fields.
    ''' </summary>
    ''' <returns>A collection of data.</returns>
    Friend Shared Overloads Function GetDataSetLikeSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter _
    ) As clsDsPOP_FilterDetails
        Try

            Dim lstElementsToSelect As New System.Collections.Generic.List(Of String)
            Dim strCommandText As String
            strCommandText = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

            ' Add fields that will be used as selection creiteria.
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ' Same LIKE-versus-equality choice as GetDataSetLike, with the sort order below
                ' applied to the matched rows.
                If (TypeOf (spParam.Value) Is String) Then
                    lstElementsToSelect.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstElementsToSelect.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Add criteria to query statement.
            If (lstElementsToSelect.Count > 0) Then
                strCommandText &= " WHERE " & Join(lstElementsToSelect.ToArray, " AND ")
            End If

            ' Add sort order. 
            strCommandText &= " ORDER BY " & ValidateOrderBy(strOrderBy)

            ' Timeout, parameter binding and Fill work as in GetDataSet.
            Using scCommand As New SqlCommand(strCommandText, scConnection, stTransaction)

                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsPOP_FilterDetails

                    sdaAdapter.Fill(dsDataSet, "POP_FilterDetails")

                    Return dsDataSet
                End Using
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_FilterDetails.GetDataSet: Error retrieving data from table ""POP_FilterDetails"": " _
                & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks that a sort order only names columns of table "POP_FilterDetails" with an optional direction.
    ''' </summary>
    ''' <returns>The sort order, unchanged.</returns>
    Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
        ' Allowed column names. Matching against them ignores letter case and surrounding square
        ' brackets.
        Dim astrColumns() As String = {"ID", "FilterType", "SelectedFilter", "FilterName", "SelectedAdvFilter", "LastUpdated", "DBTimeStamp"}

        ' Each comma-separated item is checked on its own: "FilterName DESC, [ID]" gives the parts
        ' "FilterName DESC" and " [ID]".
        For Each strPart As String In strOrderBy.Split(","c)
            ' Splits on spaces and drops empty entries, so extra spaces between words are
            ' accepted; "FilterName   DESC" still yields two words.
            Dim astrWords() As String = strPart.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' An item is rejected when it is empty, has more than two words, names an unknown
            ' column, or has a second word other than ASC or DESC. An empty string or a trailing
            ' comma produces an empty item and so throws. "LastUpdated DESC NULLS" fails because
            ' it has three words.
            If (astrWords.Length = 0 OrElse astrWords.Length > 2 _
             OrElse Not astrColumns.Contains(astrWords(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase) _
             OrElse (astrWords.Length = 2 AndAlso _
              Not (String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) _
               OrElse String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)))) Then
                ' Both callers invoke this inside their Try, so this exception reaches their
                ' caller wrapped in a second ApplicationException.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
        Next

        ' The string is returned as given, so the checked text, with its original brackets and
        ' letter case, is what goes into the ORDER BY.
        Return strOrderBy
    End Function

#End Region

#Region " TableAdapter for 'POP_FilterDetails' as DataTable "

    ''' <summary>
    ''' Gets a collection of data stored in table "POP_FilterDetails".
    ''' </summary>
    ''' <returns>A collection of data.</returns>
    Friend Shared Overloads Function GetRecord( _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction _
    ) As clsDsPOP_FilterDetails
        Try

            Dim strCommandText As String
            ' Takes no parameters and always reads every row of the table. The command below gets
            ' no parameters because the text has no placeholders.
            strCommandText = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

            Using scCommand As New SqlCommand(strCommandText, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsPOP_FilterDetails

                    sdaAdapter.Fill(dsDataSet, "POP_FilterDetails")

                    Return dsDataSet
                End Using
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_FilterDetails.GetRecord: Error retrieving data from table ""POP_FilterDetails"": " _
                & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a collection of data stored in table "POP_FilterDetails".
    ''' </summary>
    ''' <returns>A collection of data.</returns>
    Friend Shared Overloads Function GetRecord( _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter _
    ) As clsDsPOP_FilterDetails
        ' A call with only a connection and transaction binds to the overload above, because
        ' Visual Basic prefers a candidate that needs no ParamArray expansion. This one builds the
        ' same equality conditions as GetDataSet.
        Try

            Dim lstElementsToSelect As New System.Collections.Generic.List(Of String)
            Dim strCommandText As String
            strCommandText = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

            ' Add fields that will be used as selection creiteria.
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                lstElementsToSelect.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Add criteria to query statement.
            If (lstElementsToSelect.Count > 0) Then
                strCommandText &= " WHERE " & Join(lstElementsToSelect.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strCommandText, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsPOP_FilterDetails

                    sdaAdapter.Fill(dsDataSet, "POP_FilterDetails")

                    Return dsDataSet
                End Using
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_FilterDetails.GetRecord: Error retrieving data from table ""POP_FilterDetails"": " _
                & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a collection of data stored in table "POP_FilterDetails".
    ''' </summary>
    ''' <returns>A collection of data.</returns>
    Friend Shared Function GetRecordLike( _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter _
    ) As clsDsPOP_FilterDetails
        ' Same rule as GetDataSetLike: string values match by LIKE pattern, others by equality,
        ' and all conditions are joined with AND.
        Try

            Dim lstElementsToSelect As New System.Collections.Generic.List(Of String)
            Dim strCommandText As String
            strCommandText = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

            ' Add fields that will be used as selection creiteria.
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                If (TypeOf (spParam.Value) Is String) Then
                    lstElementsToSelect.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstElementsToSelect.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Add criteria to query statement.
            If (lstElementsToSelect.Count > 0) Then
                strCommandText &= " WHERE " & Join(lstElementsToSelect.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strCommandText, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsPOP_FilterDetails

                    sdaAdapter.Fill(dsDataSet, "POP_FilterDetails")

                    Return dsDataSet
                End Using
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_FilterDetails.GetRecord: Error retrieving data from table ""POP_FilterDetails"": " _
                & ex.Message, ex)
        End Try
    End Function

#End Region

#Region " TableAdapter for 'POP_FilterDetails' as Entity Object "

    ''' <summary>
    ''' Deletes all data from table "POP_FilterDetails".
    ''' </summary>
    Friend Shared Sub Delete()
        ' It is recommended that this method is used only while debugging.

        Try

            Dim strCommandText As String
            strCommandText = "DELETE FROM [POP_FilterDetails]"


            ' This overload opens its own connection from Settings.RmsConnectionString. The delete
            ' therefore runs outside any caller transaction and commits on its own.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strCommandText, scConnection)

                    scCommand.CommandTimeout = 15

                    ' Removes every row of the table; none of the Delete overloads has a WHERE
                    ' clause.
                    scCommand.ExecuteNonQuery()
                End Using

                ' Reached only on success. If ExecuteNonQuery throws, the Using block still closes
                ' and disposes the connection.
                scConnection.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_FilterDetails.Delete: Error deleting data from table ""POP_FilterDetails"": " _
                & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes all data from table "POP_FilterDetails".
    ''' </summary>
    Friend Shared Sub Delete( _
    ByVal scConnection As SqlConnection _
    )
        ' It is recommended that this method is used only while debugging.

        Try

            Dim strCommandText As String
            strCommandText = "DELETE FROM [POP_FilterDetails]"


            ' The caller's connection must already be open, because ExecuteNonQuery does not open
            ' it. If that connection has a pending local transaction, SqlClient rejects a command
            ' without one, so use the overload that takes the transaction.
            Using scCommand As New SqlCommand(strCommandText, scConnection)

                scCommand.CommandTimeout = 15

                scCommand.ExecuteNonQuery()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_FilterDetails.Delete: Error deleting data from table ""POP_FilterDetails"": " _
                & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes all data from table "POP_FilterDetails".
    ''' </summary>
    Friend Shared Sub Delete( _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction _
    )
        ' It is recommended that this method is used only while debugging.

        Try

            Dim strCommandText As String
            strCommandText = "DELETE FROM [POP_FilterDetails]"


            ' Runs inside the caller's transaction, so the delete is undone if the caller rolls
            ' back.
            Using scCommand As New SqlCommand(strCommandText, scConnection, stTransaction)

                scCommand.CommandTimeout = 15

                scCommand.ExecuteNonQuery()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_FilterDetails.Delete: Error deleting data from table ""POP_FilterDetails"": " _
                & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gets data from table "POP_FilterDetails" filtered by some value.
    ''' </summary>
    ''' <returns>A collection of data.</returns>
    Friend Shared Function LookupDataRowFromTable( _
    ByVal dtTable As clsDtPOP_FilterDetails, ParamArray aspParams() As SqlParameter _
    ) As clsDrPOP_FilterDetails
        ' Holds DataColumn expression conditions, not SQL. Here values are written into the text
        ' as literals instead of being bound as parameters.
        Dim lstElementsToSelect As New System.Collections.Generic.List(Of String)
        Try

            Dim spParam As SqlParameter
            For Each spParam In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
                End If

                ' The type checks run in this order so that a string such as "123" is quoted as
                ' text rather than caught by IsNumeric below. Single quotes are doubled, so the
                ' value it's becomes 'it''s'. Substring(1) drops only the leading '@', and the
                ' column name is not bracketed.
                If (TypeOf (spParam.Value) Is String) Then
                    lstElementsToSelect.Add(spParam.ParameterName.Substring(1) & " = '" _
                     & CStr(spParam.Value).Replace("'", "''") & "'")
                    Continue For
                End If

                ' A Boolean is concatenated as its text, so "@Name" with True gives Name = 'True'.
                If (TypeOf (spParam.Value) Is Boolean) Then
                    lstElementsToSelect.Add(spParam.ParameterName.Substring(1) & " = '" _
                     & CType(spParam.Value, Boolean) & "'")
                    Continue For
                End If

                ' Dates are written in the invariant format yyyy-MM-dd HH:mm:ss.fffffff between #
                ' marks, so the text does not depend on the current culture.
                If (TypeOf (spParam.Value) Is Date) Then
                    lstElementsToSelect.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                     spParam.ParameterName.Substring(1) & " = #{0:yyyy-MM-dd HH:mm:ss.fffffff}#", spParam.Value))
                    Continue For
                End If

                ' Numbers are formatted with the invariant culture, so 1.5 appears as 1.5 even
                ' where the current culture uses a comma as the decimal separator.
                If (IsNumeric(spParam.Value)) Then
                    lstElementsToSelect.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                     spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                    Continue For
                End If

                ' Any other value type stops the lookup. Like the '@' check, this message reaches
                ' the caller wrapped by the catch below.
                Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString _
                 & "' on field [" & spParam.ParameterName.Substring(1) & "]")
            Next

            ' Filter the records using the parameters.

            Dim drFoundRows() As clsDrPOP_FilterDetails _
             = CType(dtTable.Select(String.Join(" AND ", lstElementsToSelect.ToArray)), clsDrPOP_FilterDetails())

            ' No match gives Nothing rather than an exception, so callers must test the result.
            ' With no parameters the filter text is empty, and Select returns all rows.
            If (drFoundRows Is Nothing OrElse drFoundRows.Length = 0) Then
                Return Nothing
            End If

            ' When several rows match, only the first in the array returned by Select is used.
            Return drFoundRows(0)

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_FilterDetails.LookupDataRowFromTable: Error filtering data in table ""POP_FilterDetails"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets data from table "POP_FilterDetails" filtered by some value.
    ''' </summary>
    ''' <returns>A collection of data.</returns>
    Friend Shared Function LookupDataTableFromTable( _
    ByVal dtTable As clsDtPOP_FilterDetails, ParamArray aspParams() As SqlParameter _
    ) As clsDtPOP_FilterDetails
        Dim lstElementsToSelect As New System.Collections.Generic.List(Of String)
        Try

            ' Matching rows are copied into this new table; the source table is left unchanged.
            Dim dtTableToReturn As New clsDtPOP_FilterDetails
            Dim spParam As SqlParameter
            For Each spParam In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
                End If

                ' Conditions are built exactly as in LookupDataRowFromTable.
                If (TypeOf (spParam.Value) Is String) Then
                    lstElementsToSelect.Add(spParam.ParameterName.Substring(1) & " = '" _
                     & CStr(spParam.Value).Replace("'", "''") & "'")
                    Continue For
                End If

                If (TypeOf (spParam.Value) Is Boolean) Then
                    lstElementsToSelect.Add(spParam.ParameterName.Substring(1) & " = '" _
                     & CType(spParam.Value, Boolean) & "'")
                    Continue For
                End If

                If (TypeOf (spParam.Value) Is Date) Then
                    lstElementsToSelect.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                     spParam.ParameterName.Substring(1) & " = #{0:yyyy-MM-dd HH:mm:ss.fffffff}#", spParam.Value))
                    Continue For
                End If

                If (IsNumeric(spParam.Value)) Then
                    lstElementsToSelect.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                     spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                    Continue For
                End If

                Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString _
                 & "' on field [" & spParam.ParameterName.Substring(1) & "]")
            Next

            ' Filter the records using the parameters.

            Dim drFoundRows() As clsDrPOP_FilterDetails _
             = CType(dtTable.Select(String.Join(" AND ", lstElementsToSelect.ToArray)), clsDrPOP_FilterDetails())

            If (drFoundRows IsNot Nothing) Then
                For Each drRow As clsDrPOP_FilterDetails In drFoundRows
                    ' ImportRow copies the row's values and its RowState into the new table, so
                    ' rows that were added or modified keep that marking.
                    dtTableToReturn.ImportRow(drRow)
                Next
            End If

            ' When nothing matches, an empty table is returned, unlike LookupDataRowFromTable,
            ' which returns Nothing.
            Return dtTableToReturn

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_FilterDetails.LookupDataTableFromTable: Error filtering data in table ""POP_FilterDetails"": " & ex.Message, ex)
        End Try
    End Function


#End Region

End Class
