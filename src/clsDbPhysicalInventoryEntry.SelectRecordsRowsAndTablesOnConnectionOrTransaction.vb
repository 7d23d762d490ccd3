Option Strict On
Option Explicit On

Imports System
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Class clsDbPhysicalInventoryEntry

#Region " Get Data Methods "

    ''' <summary>
    ''' Builds and returns a <see cref="clsDsPhysicalInventoryEntry">clsDsPhysicalInventoryEntry</see> object filled with data from the "PhysicalInventoryEntry" table.
    ''' </summary>
    ''' <param name="scConnection">A connection object for accessing the database.</param>
    ''' <param name="aspParams">An array of parameters to be applied to the SQL query.</param>
    ''' <returns>Data set containing retrieved data.</returns>
    ''' <remarks>
    Friend Shared Function GetRecord( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDsPhysicalInventoryEntry
    ' </remarks>
        Try
            ' This list holds one condition per parameter.
            Dim aWhere As New List(Of String)

            ' Build the SELECT query
            Dim strSelect As String
            ' Columns are listed explicitly, so the result keeps the same column set and order
            ' even if the table gains columns.
            strSelect = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            ' Add parameters
            For Each prm As SqlParameter In aspParams
                ' The same name is used for both the column and the placeholder. A name without
                ' '@' would not form a SQL variable, so it is rejected before any SQL is built.
                If (Not prm.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                ' The column name is the parameter name with its '@' trimmed, so each parameter
                ' must be named after a column. For example, "@StoreID" becomes "[StoreID] =
                ' @StoreID".
                aWhere.Add("[" & prm.ParameterName.Trim("@"c) & "]" & " = " & prm.ParameterName)
            Next

            ' With no parameters the WHERE clause is left off and every row in the table is
            ' returned.
            If (aWhere.Count > 0) Then
                ' Conditions are joined with AND, so two parameters give "WHERE [StoreID] =
                ' @StoreID AND [ItemID] = @ItemID".
                strSelect &= " WHERE " & Join(aWhere.ToArray(), " AND ")
            End If

            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                ' After 15 seconds the query fails with a SqlException, which the catch below
                ' wraps.
                cmdSelect.CommandTimeout = 15
                ' The caller's parameter objects are attached as they are. The placeholders built
                ' above resolve only because these names are the same. ADO.NET rejects a parameter
                ' that already belongs to another command's parameter collection.
                cmdSelect.Parameters.AddRange(aspParams)
                Using adpSelect As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsPhysicalInventoryEntry()
                    ' Fill opens the connection if it is closed and closes it again afterwards. An
                    ' already open connection is left open. Rows land in the data set's
                    ' "PhysicalInventoryEntry" table.
                    adpSelect.Fill(dsData, "PhysicalInventoryEntry")
                    Return dsData
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Ignore these since they happen so often
            Throw

        Catch ex As Exception
            ' The ThreadAbortException catch above must stay first so that exception passes
            ' through unwrapped. Every other exception is wrapped here, with the original kept as
            ' the inner exception.
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetRecord: Error retrieving data from table ""PhysicalInventoryEntry"": " + ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Builds and returns a <see cref="clsDsPhysicalInventoryEntry">clsDsPhysicalInventoryEntry</see> object filled with data from the "PhysicalInventoryEntry" table.
    ''' </summary>
    ''' <param name="scConnection">A connection object for accessing the database.</param>
    ''' <param name="aspParams">An array of parameters to be applied to the SQL query.</param>
    ''' <returns>Data set containing retrieved data.</returns>
    ''' <remarks>
    Friend Shared Overloads Function GetRecordLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDsPhysicalInventoryEntry
    ' </remarks>
        Try
            ' This list holds one LIKE or "=" condition per parameter.
            Dim aWhere As New List(Of String)

            ' Build the SELECT query
            Dim strSelect As String
            strSelect = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            ' Add parameters
            For Each prm As SqlParameter In aspParams
                If (Not prm.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                ' Only String values use LIKE, so the caller supplies any wildcards. For example,
                ' "@BinLocation" with "A1%" matches every bin location starting with A1. A string
                ' without wildcards behaves as a plain match. Values of any other type, including
                ' Nothing and DBNull, fall through to "=".
                If (TypeOf (prm.Value) Is String) Then
                    ' The pattern travels as a parameter value, so '%' and '_' inside it act as
                    ' wildcards and are not escaped here.
                    aWhere.Add("[" & prm.ParameterName.Trim("@"c) & "]" & " LIKE " & prm.ParameterName)
                Else
                aWhere.Add("[" & prm.ParameterName.Trim("@"c) & "]" & " = " & prm.ParameterName)
                End If
            Next

            ' With no parameters every row is returned, just as in the exact-match version.
            If (aWhere.Count > 0) Then
                strSelect &= " WHERE " & Join(aWhere.ToArray(), " AND ")
            End If

            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using adpSelect As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsPhysicalInventoryEntry()
                    adpSelect.Fill(dsData, "PhysicalInventoryEntry")
                    Return dsData
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Ignore these since they happen so often
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetRecord: Error retrieving data from table ""PhysicalInventoryEntry"": " + ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a single <see cref="clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry">clsDrPhysicalInventoryEntry</see> object filled with data from the "PhysicalInventoryEntry" table.
    ''' </summary>
    ''' <param name="scConnection">A connection object for accessing the database.</param>
    ''' <param name="stTransaction">Transaction under which this method is performed.</param>
    ''' <returns>Data row containing retrieved data or Nothing if row was not found.</returns>
    ''' <remarks>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction) _
            As clsDrPhysicalInventoryEntry
    ' </remarks>
        Dim drReturn As clsDrPhysicalInventoryEntry = Nothing

        ' drReturn is declared outside the Try so the Return after it still sees Nothing when no
        ' row was read.
        Try
            ' Build the SELECT query
            Dim strSelect As String
            strSelect = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            ' The transaction is passed so the read can run on a connection with a pending
            ' transaction. SqlCommand refuses to execute on such a connection without it. Nothing
            ' is accepted when no transaction is open.
            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using adpSelect As New SqlDataAdapter(cmdSelect)
                    Using dtTable As New clsDtPhysicalInventoryEntry()
                        adpSelect.Fill(dtTable)
                        ' Only the first row is kept. With no WHERE or ORDER BY, which row comes
                        ' first is up to the server.
                        If (dtTable.Rows.Count > 0) Then
                            drReturn = CType(dtTable.Rows(0), clsDrPhysicalInventoryEntry)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Ignore these since they happen so often
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataRow: Error retrieving data from table ""PhysicalInventoryEntry"": " + ex.Message, ex)
        End Try

        ' This returns Nothing when the query found no rows or no transaction-bound read was made.
        Return drReturn
    End Function

    ''' <summary>
    ''' Returns a single <see cref="clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry">clsDrPhysicalInventoryEntry</see> object filled with data from the "PhysicalInventoryEntry" table.
    ''' </summary>
    ''' <param name="scConnection">A connection object for accessing the database.</param>
    ''' <param name="stTransaction">Transaction under which this method is performed.</param>
    ''' <param name="aspParams">An array of parameters to be applied to the SQL query.</param>
    ''' <returns>Data row containing retrieved data or Nothing if row was not found.</returns>
    ''' <remarks>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDrPhysicalInventoryEntry
    ' </remarks>
        Dim drReturn As clsDrPhysicalInventoryEntry = Nothing

        Try
            ' This list holds one "[column] = @name" condition per parameter.
            Dim aWhere As New List(Of String)

            ' Build the SELECT query
            Dim strSelect As String
            strSelect = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            ' Add parameters
            For Each prm As SqlParameter In aspParams
                ' The '@' check works as in GetRecord, since the name doubles as column and
                ' placeholder.
                If (Not prm.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                aWhere.Add("[" & prm.ParameterName.Trim("@"c) & "]" & " = " & prm.ParameterName)
            Next

            If (aWhere.Count > 0) Then
                strSelect &= " WHERE " & Join(aWhere.ToArray(), " AND ")
            End If

            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using adpSelect As New SqlDataAdapter(cmdSelect)
                    Using dtTable As New clsDtPhysicalInventoryEntry()
                        adpSelect.Fill(dtTable)
                        ' Any further matching rows are dropped, and the caller gets only the
                        ' first.
                        If (dtTable.Rows.Count > 0) Then
                            drReturn = CType(dtTable.Rows(0), clsDrPhysicalInventoryEntry)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Ignore these since they happen so often
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataRow: Error retrieving data from table ""PhysicalInventoryEntry"": " + ex.Message, ex)
        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' Returns a single <see cref="clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry">clsDrPhysicalInventoryEntry</see> object filled with data from the "PhysicalInventoryEntry" table.
    ''' </summary>
    ''' <param name="scConnection">A connection object for accessing the database.</param>
    ''' <param name="stTransaction">Transaction under which this method is performed.</param>
    ''' <param name="aspParams">An array of parameters to be applied to the SQL query.</param>
    ''' <returns>Data row containing retrieved data or Nothing if row was not found.</returns>
    ''' <remarks>
    Friend Shared Function GetDataRowLike( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDrPhysicalInventoryEntry
    ' </remarks>
        Dim drReturn As clsDrPhysicalInventoryEntry = Nothing

        Try
            Dim aWhere As New List(Of String)

            ' Build the SELECT query
            Dim strSelect As String
            strSelect = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            ' Add parameters
            For Each prm As SqlParameter In aspParams
                ' The '@' check works as in GetRecord, since the name doubles as column and
                ' placeholder.
                If (Not prm.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                ' This uses the same rule as GetRecordLike: String values get LIKE, and everything
                ' else gets "=".
                If (TypeOf (prm.Value) Is String) Then
                    aWhere.Add("[" & prm.ParameterName.Trim("@"c) & "]" & " LIKE " & prm.ParameterName)
                Else
                aWhere.Add("[" & prm.ParameterName.Trim("@"c) & "]" & " = " & prm.ParameterName)
                End If
            Next

            If (aWhere.Count > 0) Then
                strSelect &= " WHERE " & Join(aWhere.ToArray(), " AND ")
            End If

            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using adpSelect As New SqlDataAdapter(cmdSelect)
                    Using dtTable As New clsDtPhysicalInventoryEntry()
                        adpSelect.Fill(dtTable)
                        ' As with the exact match, only the first matching row is returned, and
                        ' its order is up to the server.
                        If (dtTable.Rows.Count > 0) Then
                            drReturn = CType(dtTable.Rows(0), clsDrPhysicalInventoryEntry)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Ignore these since they happen so often
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataRow: Error retrieving data from table ""PhysicalInventoryEntry"": " + ex.Message, ex)
        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' Returns a single <see cref="clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry">clsDrPhysicalInventoryEntry</see> object filled with data from the "PhysicalInventoryEntry" table.
    ''' </summary>
    ''' <param name="scConnection">A connection object for accessing the database.</param>
    ''' <param name="stTransaction">Transaction under which this method is performed.</param>
    ''' <param name="intID"><para>Identifier of the entry whose record being retrieved. References the [PhysicalInventoryEntry].[ID] column.</para></param>
    ''' <returns>Data row containing retrieved data or Nothing if row was not found.</returns>
    ''' <remarks>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intID As Integer) _
            As clsDrPhysicalInventoryEntry
    ' </remarks>
        Dim drReturn As clsDrPhysicalInventoryEntry = Nothing

        Try
            ' Build the SELECT query
            Dim strSelect As String
            strSelect = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry] WHERE [ID] = @ID"

            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' AddWithValue infers an integer SQL type from intID for the @ID placeholder
                ' above.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using adpSelect As New SqlDataAdapter(cmdSelect)
                    Using dtTable As New clsDtPhysicalInventoryEntry()
                        adpSelect.Fill(dtTable)
                        If (dtTable.Rows.Count > 0) Then
                            drReturn = CType(dtTable.Rows(0), clsDrPhysicalInventoryEntry)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Ignore these since they happen so often
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataRow: Error retrieving data from table ""PhysicalInventoryEntry"": " + ex.Message, ex)
        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' Returns a <see cref="clsDbPhysicalInventoryEntry.clsDtPhysicalInventoryEntry">clsDtPhysicalInventoryEntry</see> object filled with data from the "PhysicalInventoryEntry" table.
    ''' </summary>
    ''' <param name="scConnection">A connection object for accessing the database.</param>
    ''' <param name="stTransaction">Transaction under which this method is performed.</param>
    ''' <returns>Data table containing retrieved data or Nothing if row was not found.</returns>
    ''' <remarks>
    Friend Shared Function GetDataTable( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction) _
            As clsDtPhysicalInventoryEntry
    ' </remarks>
        Try
            ' Build the SELECT query
            Dim strSelect As String
            strSelect = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using adpSelect As New SqlDataAdapter(cmdSelect)
                    ' When the table has no rows, an empty table comes back rather than Nothing.
                    Dim dtData As New clsDtPhysicalInventoryEntry()
                    adpSelect.Fill(dtData)
                    Return dtData
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Ignore these since they happen so often
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " + ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a <see cref="clsDbPhysicalInventoryEntry.clsDtPhysicalInventoryEntry">clsDtPhysicalInventoryEntry</see> object filled with data from the "PhysicalInventoryEntry" table.
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause of the SQL query.</param>
    ''' <param name="scConnection">A connection object for accessing the database.</param>
    ''' <param name="stTransaction">Transaction under which this method is performed.</param>
    ''' <returns>Data table containing retrieved data or Nothing if row was not found.</returns>
    ''' <remarks>
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction) _
            As clsDtPhysicalInventoryEntry
    ' </remarks>
        Try
            ' Only column names, brackets, commas, dots and sort keywords are allowed in the order by clause
            If (strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*((\[?\w+\]?\.)*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)*\[?\w+\]?(\s+(ASC|DESC))?)*)?\s*$", RegexOptions.IgnoreCase)) Then
                Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
            End If

            ' Build the SELECT query
            Dim strSelect As String
            ' The clause is appended verbatim after ORDER BY, so it must name columns of this
            ' table.
            strSelect = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry] ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using adpSelect As New SqlDataAdapter(cmdSelect)
                    ' When nothing is found, an empty table comes back rather than Nothing.
                    Dim dtData As New clsDtPhysicalInventoryEntry()
                    adpSelect.Fill(dtData)
                    Return dtData
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Ignore these since they happen so often
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " + ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a <see cref="clsDbPhysicalInventoryEntry.clsDtPhysicalInventoryEntry">clsDtPhysicalInventoryEntry</see> object filled with data from the "PhysicalInventoryEntry" table.
    ''' </summary>
    ''' <param name="scConnection">A connection object for accessing the database.</param>
    ''' <param name="stTransaction">Transaction under which this method is performed.</param>
    ''' <param name="aspParams">An array of parameters to be applied to the SQL query.</param>
    ''' <returns>Data table containing retrieved data or Nothing if row was not found.</returns>
    ''' <remarks>
    Friend Shared Function GetDataTable( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDtPhysicalInventoryEntry
    ' </remarks>
        Try
            Dim aWhere As New List(Of String)

            ' Build the SELECT query
            Dim strSelect As String
            strSelect = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            ' Add parameters
            For Each prm As SqlParameter In aspParams
                If (Not prm.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                ' Each parameter becomes an equality test on the column of the same name, minus
                ' the '@'.
                aWhere.Add("[" & prm.ParameterName.Trim("@"c) & "]" & " = " & prm.ParameterName)
            Next

            ' With no parameters every row is returned.
            If (aWhere.Count > 0) Then
                strSelect &= " WHERE " & Join(aWhere.ToArray(), " AND ")
            End If

            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' The parameter names must match the placeholders built above.
                cmdSelect.Parameters.AddRange(aspParams)
                Using adpSelect As New SqlDataAdapter(cmdSelect)
                    ' When no rows match, an empty table comes back rather than Nothing.
                    Dim dtData As New clsDtPhysicalInventoryEntry()
                    adpSelect.Fill(dtData)
                    Return dtData
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Ignore these since they happen so often
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " + ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a <see cref="clsDbPhysicalInventoryEntry.clsDtPhysicalInventoryEntry">clsDtPhysicalInventoryEntry</see> object filled with data from the "PhysicalInventoryEntry" table.
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause of the SQL query.</param>
    ''' <param name="scConnection">A connection object for accessing the database.</param>
    ''' <param name="stTransaction">Transaction under which this method is performed.</param>
    ''' <param name="aspParams">An array of parameters to be applied to the SQL query.</param>
    ''' <returns>Data table containing retrieved data or Nothing if row was not found.</returns>
    ''' <remarks>
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDtPhysicalInventoryEntry
    ' </remarks>
        Try
            Dim aWhere As New List(Of String)

            ' Build the SELECT query
            Dim strSelect As String
            strSelect = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            ' Add parameters
            For Each prm As SqlParameter In aspParams
                If (Not prm.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                ' Each parameter becomes an equality test on the column of the same name, minus
                ' the '@'.
                aWhere.Add("[" & prm.ParameterName.Trim("@"c) & "]" & " = " & prm.ParameterName)
            Next

            If (aWhere.Count > 0) Then
                strSelect &= " WHERE " & Join(aWhere.ToArray(), " AND ")
            End If

            ' Only column names, brackets, commas, dots and sort keywords are allowed in the order by clause
            If (strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*((\[?\w+\]?\.)*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)*\[?\w+\]?(\s+(ASC|DESC))?)*)?\s*$", RegexOptions.IgnoreCase)) Then
                Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
            End If
            ' This text is appended last, so nothing may be added to the statement after it.
            strSelect &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' The parameter names must match the placeholders in the WHERE clause built above.
                cmdSelect.Parameters.AddRange(aspParams)
                Using adpSelect As New SqlDataAdapter(cmdSelect)
                    ' When no rows match, an empty table comes back rather than Nothing.
                    Dim dtData As New clsDtPhysicalInventoryEntry()
                    adpSelect.Fill(dtData)
                    Return dtData
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Ignore these since they happen so often
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " + ex.Message, ex)
        End Try

    End Function

#End Region

End Class
