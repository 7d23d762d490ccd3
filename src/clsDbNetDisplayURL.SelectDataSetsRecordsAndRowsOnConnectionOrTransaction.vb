Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNetDisplayURL

    ''' <summary>
    ''' Fills the supplied dataset with records from the table "NetDisplayURL"
    ''' </summary>
    ''' <param name="aspParams">An array of SqlParameters that will be used to filter the records to be loaded</param>
    ''' <param name="scConnection">An open database connection</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL

        ' Every call returns a new dataset. When nothing matches, the table is empty rather than
        ' Nothing. If the connection is closed, Fill opens it and closes it again afterwards.
        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

            For Each spParam As SqlParameter In aspParams
                ' This throw is inside the Try, so the caller receives it wrapped by the catch
                ' below with the table prefix added to the message.
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The parameter name without its '@' becomes the column name, so each name must
                ' match a column of NetDisplayURL exactly. Example: "@ChannelID" gives
                ' "[ChannelID] = @ChannelID". Trim strips every leading and trailing '@'.
                astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Conditions are joined with AND, so a row must satisfy every parameter. With no
            ' parameters there is no WHERE and the whole table is returned. Example: @ChannelID
            ' and @URL give "WHERE [ChannelID] = @ChannelID AND [URL] = @URL".
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Fifteen seconds, half the SqlCommand default of 30. A stalled query therefore
                ' surfaces sooner as a wrapped timeout error.
                scCommand.CommandTimeout = 15
                ' A SqlParameter can belong to only one command's collection, so each call needs
                ' its own parameter objects. Passing ones already added to another command throws.
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    GetDataSet = New clsDsNetDisplayURL
                    ' Fill puts rows into the dataset table named "NetDisplayURL" and creates that
                    ' table if the dataset has none by that name. This name must therefore match
                    ' the typed table for the rows to land there.
                    daAdapter.Fill(GetDataSet, "NetDisplayURL")
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            ' An abort is rethrown unchanged so the catch below does not report it as a data
            ' error.
            Throw
        Catch excpt As Exception
            ' The original exception is kept as InnerException, and its message is also copied
            ' into the new text.
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " & excpt.Message, excpt)
        End Try

    End Function
    ''' <summary>
    ''' Fills the supplied dataset sorted with records from the table "NetDisplayURL"
    ''' </summary>
    ''' <param name="strOrderBy">SQL Order by clause to sort the results in the dataset</param>
    ''' <param name="aspParams">An array of SqlParameters that will be used to filter the records to be loaded</param>
    ''' <param name="scConnection">An open database connection</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL

        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' strOrderBy is appended exactly as given and must be a column list without the ORDER
            ' BY keyword, e.g. "[OrderPosition], [ID]". An empty string leaves "ORDER BY " with
            ' nothing after it, and the query fails with a wrapped exception.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    GetDataSetSort = New clsDsNetDisplayURL
                    daAdapter.Fill(GetDataSetSort, "NetDisplayURL")
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            Throw
        Catch excpt As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " & excpt.Message, excpt)
        End Try

    End Function
    ''' <summary>
    ''' Fills the supplied dataset with records with a LIKE clause from the table "NetDisplayURL"
    ''' </summary>
    ''' <param name="aspParams">An array of SqlParameters that will be used to filter the records to be loaded</param>
    ''' <param name="scConnection">An open database connection</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL

        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

            ' Same naming rule as GetDataSet. The value type decides between LIKE and equality for
            ' each parameter separately.
            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf (spParam.Value) Is String Then
                    ' Only String values are compared with LIKE, so the caller puts any wildcards
                    ' in the value itself, such as "%news%". Integer, Date and other values fall
                    ' through to equality.
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' A value of Nothing or DBNull is not a String and lands here. Under SQL
                    ' Server's default ANSI_NULLS setting, "= NULL" matches no rows.
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Example: an Integer @ChannelID and a String @URL give "WHERE [ChannelID] =
            ' @ChannelID AND [URL] LIKE @URL".
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    GetDataSetLike = New clsDsNetDisplayURL
                    daAdapter.Fill(GetDataSetLike, "NetDisplayURL")
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            Throw
        Catch excpt As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " & excpt.Message, excpt)
        End Try

    End Function
    ''' <summary>
    ''' Fills the supplied dataset sorted with records with a LIKE clause from the table "NetDisplayURL"
    ''' </summary>
    ''' <param name="strOrderBy">SQL Order by clause to sort the results in the dataset</param>
    ''' <param name="aspParams">An array of SqlParameters that will be used to filter the records to be loaded</param>
    ''' <param name="scConnection">An open database connection</param>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL

        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

            ' Same per-parameter LIKE or equality choice as GetDataSetLike, followed by the ORDER
            ' BY.
            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf (spParam.Value) Is String Then
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' Same rule for strOrderBy as in GetDataSetSort: a bare column list, never empty.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    GetDataSetLikeSort = New clsDsNetDisplayURL
                    daAdapter.Fill(GetDataSetLikeSort, "NetDisplayURL")
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            Throw
        Catch excpt As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " & excpt.Message, excpt)
        End Try

    End Function
    ''' <summary>
    ''' Fills the supplied dataset with records from the table "NetDisplayURL"
    ''' </summary>
    ''' <param name="intID">ID of record to be retrieved</param>
    ''' <param name="scConnection">An open database connection</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsNetDisplayURL
        Dim strSQL As String ' SQL to select records
        Dim scCommand As SqlCommand ' Database command to retrieve data
        Dim daAdapter As SqlDataAdapter ' Database adapter
        Try
            strSQL = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]" & _
                        " WHERE [ID] = @ID"

            scCommand = New SqlCommand(strSQL, scConnection)
            Using (scCommand)
                scCommand.CommandTimeout = 15

                ' AddWithValue with an Integer sends @ID as an int parameter.
                scCommand.Parameters.AddWithValue("@ID", intID)
                daAdapter = New SqlDataAdapter(scCommand)
                Using (daAdapter)
                    GetDataSet = New clsDsNetDisplayURL
                    daAdapter.Fill(GetDataSet, "NetDisplayURL")
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            Throw
        Catch excpt As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " & excpt.Message, excpt)
        End Try
    End Function
    ''' <summary>
    ''' Fills the supplied dataset sorted with records from the table "NetDisplayURL"
    ''' </summary>
    ''' <param name="intID">ID of record to be retrieved</param>
    ''' <param name="scConnection">An open database connection</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsNetDisplayURL
        Dim strSQL As String ' SQL to select records
        Dim scCommand As SqlCommand ' Database command to retrieve data
        Dim daAdapter As SqlDataAdapter ' Database adapter
        Try
            strSQL = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]" & _
                        " WHERE [ID] = @ID" & _
                        " ORDER BY " & strOrderBy

            scCommand = New SqlCommand(strSQL, scConnection)
            Using (scCommand)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddWithValue("@ID", intID)
                daAdapter = New SqlDataAdapter(scCommand)
                Using (daAdapter)
                    GetDataSetSort = New clsDsNetDisplayURL
                    daAdapter.Fill(GetDataSetSort, "NetDisplayURL")
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            Throw
        Catch excpt As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " & excpt.Message, excpt)
        End Try
    End Function
    ''' <summary>
    ''' Fills the supplied dataset with a record from the table "NetDisplayURL"
    ''' </summary>
    ''' <param name="intID">ID of record to be retrieved</param>
    ''' <param name="scConnection">An open database connection</param>
    ''' <remarks></remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsNetDisplayURL
        Dim strSQL As String ' SQL to select records
        Dim scCommand As SqlCommand ' Database command to retrieve data
        Dim daAdapter As SqlDataAdapter ' Database adapter
        Try
            ' Same query as GetDataSet with an ID. The result is a dataset, not a single row.
            strSQL = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]" & _
                        " WHERE [ID] = @ID"

            scCommand = New SqlCommand(strSQL, scConnection)
            Using (scCommand)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddWithValue("@ID", intID)
                daAdapter = New SqlDataAdapter(scCommand)
                Using (daAdapter)
                    GetRecord = New clsDsNetDisplayURL
                    daAdapter.Fill(GetRecord, "NetDisplayURL")
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            Throw
        Catch excpt As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetRecord: Error retrieving data from table ""NetDisplayURL"": " & excpt.Message, excpt)
        End Try
    End Function
    ''' <summary>
    ''' Fills the supplied dataset with records from the table "NetDisplayURL"
    ''' </summary>
    ''' <param name="aspParams">An array of SqlParameters that will be used to filter the records to be loaded</param>
    ''' <param name="scConnection">An open database connection</param>
    ''' <remarks></remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL

        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

            ' Same equality query as GetDataSet with parameters. The dataset may hold any number
            ' of rows.
            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    GetRecord = New clsDsNetDisplayURL
                    daAdapter.Fill(GetRecord, "NetDisplayURL")
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            Throw
        Catch excpt As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetRecord: Error retrieving data from table ""NetDisplayURL"": " & excpt.Message, excpt)
        End Try

    End Function
    ''' <summary>
    ''' Fills the supplied dataset with records from the table "NetDisplayURL"
    ''' </summary>
    ''' <param name="aspParams">An array of SqlParameters that will be used to filter the records to be loaded</param>
    ''' <param name="scConnection">An open database connection</param>
    ''' <remarks></remarks>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL

        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

            ' Same LIKE or equality choice per parameter as GetDataSetLike. The dataset may hold
            ' any number of rows.
            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf (spParam.Value) Is String Then
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCommand)
                    GetRecordLike = New clsDsNetDisplayURL
                    daAdapter.Fill(GetRecordLike, "NetDisplayURL")
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            Throw
        Catch excpt As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetRecord: Error retrieving data from table ""NetDisplayURL"": " & excpt.Message, excpt)
        End Try

    End Function
    ''' <summary>
    ''' Returns a single DataRow from the table "NetDisplayURL"
    ''' </summary>
    ''' <param name="scConnection">An open database connection</param>
    ''' <param name="stTransaction"></param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrNetDisplayURL

        GetDataRow = Nothing

        Try
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

            ' The transaction must be passed when the connection has one pending, because
            ' SqlClient refuses to run a command on such a connection without it. Pass Nothing
            ' when no transaction is open.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using daAdapter As New SqlDataAdapter(scCommand)
                    Using dtRecord As New clsDtNetDisplayURL
                        ' Filling the typed table, rather than a plain DataTable, is what lets the
                        ' DirectCast below yield a clsDrNetDisplayURL. A row of any other type
                        ' would throw InvalidCastException.
                        daAdapter.Fill(dtRecord)

                        ' With no WHERE and no ORDER BY, SQL Server decides which row comes first,
                        ' so any row of the table may be returned. The result is Nothing when the
                        ' table is empty.
                        If (dtRecord.Rows.Count > 0) Then GetDataRow = DirectCast(dtRecord.Rows(0), clsDrNetDisplayURL)
                    End Using
                End Using

            End Using
        Catch x As Threading.ThreadAbortException
            Throw
        Catch excpt As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataRow: Error retrieving data from table ""NetDisplayURL"": " & excpt.Message, excpt)
        End Try
    End Function
    ''' <summary>
    ''' Returns a single DataRow from the table "NetDisplayURL"
    ''' </summary>
    ''' <param name="aspParams">An array of SqlParameters that will be used to filter the records to be loaded</param>
    ''' <param name="scConnection">An open database connection</param>
    ''' <param name="stTransaction"></param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrNetDisplayURL

        GetDataRow = Nothing

        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

            For Each spParam As SqlParameter In aspParams
                ' Same naming rule as GetDataSet. The filtered rows go into a typed table instead
                ' of a dataset.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' The transaction is attached for the same reason as in the unfiltered GetDataRow.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(scCommand)
                    Using dtRecord As New clsDtNetDisplayURL
                        daAdapter.Fill(dtRecord)

                        ' Only the first matching row is returned. Without ORDER BY the choice
                        ' among several matches is not fixed. The result is Nothing when nothing
                        ' matches.
                        If (dtRecord.Rows.Count > 0) Then GetDataRow = DirectCast(dtRecord.Rows(0), clsDrNetDisplayURL)
                    End Using
                End Using

            End Using
        Catch x As Threading.ThreadAbortException
            Throw
        Catch excpt As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataRow: Error retrieving data from table ""NetDisplayURL"": " & excpt.Message, excpt)
        End Try
    End Function
    ''' <summary>
    ''' Returns a single DataRow from the table "NetDisplayURL"
    ''' </summary>
    ''' <param name="aspParams">An array of SqlParameters that will be used to filter the records to be loaded</param>
    ''' <param name="scConnection">An open database connection</param>
    ''' <param name="stTransaction"></param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrNetDisplayURL

        GetDataRowLike = Nothing

        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

            ' Same LIKE or equality choice per parameter as GetDataSetLike, but only the first row
            ' is kept.
            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf (spParam.Value) Is String Then
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' The transaction is attached for the same reason as in the unfiltered GetDataRow.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(scCommand)
                    Using dtRecord As New clsDtNetDisplayURL
                        daAdapter.Fill(dtRecord)

                        ' Same first-row rule as GetDataRow. With LIKE patterns, several rows
                        ' matching is more likely.
                        If (dtRecord.Rows.Count > 0) Then GetDataRowLike = DirectCast(dtRecord.Rows(0), clsDrNetDisplayURL)
                    End Using
                End Using

            End Using
        Catch x As Threading.ThreadAbortException
            Throw
        Catch excpt As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataRow: Error retrieving data from table ""NetDisplayURL"": " & excpt.Message, excpt)
        End Try
    End Function

End Class
