Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPhysicalInventory

    'columns that may be used in a sort order
    Private Shared ReadOnly astrSortColumns() As String = {"ID", "StoreID", "OpenTime", "CloseTime", "Status", "LastRefresh", "Description", "Code", "DBTimeStamp"}

    ''' <summary>Checks that the ORDER BY string only holds known columns and sort directions</summary>
    ''' <param name="strOrderBy">The formatted ORDER BY string, e.g. "[Code] DESC, [Name]"</param>
    Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String

        ' A Nothing order comes back as an empty string without any check; every other string is
        ' checked term by term below.
        If strOrderBy Is Nothing Then Return ""

        ' Each comma-separated term is one sort key, so "[Code] DESC, OpenTime" gives "[Code]
        ' DESC" and " OpenTime". An empty string or a trailing comma yields a term with no words,
        ' and that term is rejected.
        For Each strTerm As String In strOrderBy.Split(","c)

            ' Removing empty entries lets several spaces or tabs sit between the column and the
            ' direction. For example, "[Code]   DESC" splits into "[Code]" and "DESC".
            Dim astrWords() As String = strTerm.Trim.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)

            ' A term must be one listed column, with or without square brackets, optionally
            ' followed by ASC or DESC, and case is ignored for both. A third word, an unlisted
            ' column or any other direction throws before any SQL is built.
            If astrWords.Length < 1 OrElse astrWords.Length > 2 OrElse _
                Not astrSortColumns.Contains(astrWords(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase) OrElse _
                (astrWords.Length = 2 AndAlso _
                 Not String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) AndAlso _
                 Not String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)) Then _
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)

        Next

        ' The caller's text is returned unchanged rather than rebuilt from the checked words.
        ' Whatever passed the checks above goes into the ORDER BY clause exactly as written.
        Return strOrderBy

    End Function

#Region " GetDataSet Method Overloads (sorting) "

    ''' <summary>Returns a clsDtPhysicalInventory data table</summary>
    ''' <param name="strOrderBy">The formatted ORDER BY string, e.g. "[Code] DESC, [Name]"</param>
    ''' <param name="scConnection">Connection to use</param>
    ''' <param name="stTransaction">Transaction to use</param>
    ''' <param name="intID">ID of the record</param>

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtPhysicalInventory

        'Returns the records from the PhysicalInventory table

        Dim strSQL As String
        ' This is assigned only inside the Using blocks. If anything fails first, the Catch blocks
        ' throw, so the Return below is reached only with a filled table.
        Dim dtPhysicalInventory As clsDtPhysicalInventory

        ' ValidateOrderBy runs inside this Try. An invalid order therefore reaches the caller as
        ' an ApplicationException wrapped in a second ApplicationException, the same as a database
        ' error.
        Try
            'prepare the SQL statement
            strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] WHERE [ID] = @ID ORDER BY " & ValidateOrderBy(strOrderBy)

            ' create command and dataset
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fifteen seconds applies to the query run by Fill. A slower query fails with a
                ' timeout SqlException, which is wrapped below.
                scCommand.CommandTimeout = 15

                'add parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' create and fill datatable
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dtPhysicalInventory = New clsDtPhysicalInventory
                    ' Rows go straight into the typed table rather than into a dataset, so no
                    ' table name is passed to Fill.
                    sdaDataAdapter.Fill(dtPhysicalInventory)
                End Using

            End Using

        Catch exError As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged rather than wrapped in ApplicationException
            ' like every other error.
            Throw

        Catch exError As Exception
            'process unexpected error
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & _
                exError.Message, exError)

        End Try

        Return dtPhysicalInventory

    End Function


    ''' <summary>Returns the complete PhysicalInventory table</summary>
    ''' <remarks>
    ''' Table: PhysicalInventory
    ''' </remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsPhysicalInventory

        'Returns the records from the PhysicalInventory table

        Dim strSQL As String
        ' Fill opens a closed connection and closes it again, and leaves an already open
        ' connection open. stTransaction may be Nothing; when given, it must belong to
        ' scConnection.
        Dim dsPhysicalInventory As clsDsPhysicalInventory

        ' There is no WHERE or ORDER BY, so every row is read and the row order is whatever the
        ' server returns.
        Try
            'prepare the SQL statement
            strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            ' create command and dataset
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' create and fill dataset
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dsPhysicalInventory = New clsDsPhysicalInventory
                    ' Fill puts the rows into the dataset table named "PhysicalInventory" and adds
                    ' that table if the dataset has none by that name. Every dataset method here
                    ' uses the same name.
                    sdaDataAdapter.Fill(dsPhysicalInventory, "PhysicalInventory")
                End Using

            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw

        Catch exError As Exception
            'process unexpected error
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
                exError.Message, exError)

        End Try

        Return dsPhysicalInventory

    End Function

    ''' <summary>Returns the complete PhysicalInventory table sorted by the given order</summary>
    ''' <param name="strOrderBy">The formatted ORDER BY string, e.g. "Code DESC, [Name]"</param>
    ''' <remarks>
    ''' Table: PhysicalInventory
    ''' Order By: strOrderBy
    ''' </remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsPhysicalInventory

        'Returns the records from the PhysicalInventory table

        Dim strSQL As String
        Dim dsPhysicalInventory As clsDsPhysicalInventory

        ' The whole table is read as in GetDataSet; only the order differs. A Nothing order leaves
        ' "ORDER BY " with nothing after it.
        Try
            'prepare the SQL statement
            strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] ORDER BY " & ValidateOrderBy(strOrderBy)

            ' create command and dataset
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' create and fill dataset
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dsPhysicalInventory = New clsDsPhysicalInventory
                    sdaDataAdapter.Fill(dsPhysicalInventory, "PhysicalInventory")
                End Using

            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw

        Catch exError As Exception
            'process unexpected error
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
                exError.Message, exError)

        End Try

        Return dsPhysicalInventory
    End Function

    ''' <summary>Returns the PhysicalInventory table filterd by the given parameters</summary>
    ''' <remarks>
    ''' Table: PhysicalInventory
    ''' </remarks>
    Friend Shared Function GetDataSet( _
    ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsPhysicalInventory

        'Returns the records from the PhysicalInventory table. 
        'Initialises, fills and returns a PhysicalInventory dataset

        Dim lstParams As List(Of String)
        ' With no parameters no WHERE clause is added and the whole table comes back. With several
        ' parameters they are joined with AND, so every condition must hold.
        Dim strSQL As String
        Dim dsPhysicalInventory As clsDsPhysicalInventory

        ' Each parameter name doubles as the column name: "@StoreID" builds "[StoreID] =
        ' @StoreID". Trim removes every leading and trailing '@', and a name without a leading '@'
        ' throws before the query runs.
        Try
            'build the WHERE clause using the parameters given
            lstParams = New List(Of String)

            ' prepare the base SQL statement
            strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            ' build the WHERE clause
            For Each spParam As SqlParameter In aspParams

                'assert correct formatting for the input parameter
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                'add column match statement to where clause
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' if parameters have been supplied then add the WHERE clause
            If lstParams.Count > 0 Then _
                strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")


            ' create command and dataset
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.AddRange(aspParams)

                ' create and fill dataset
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    ' A new dataset is created on each call, so the rows never mix with data the
                    ' caller already holds.
                    dsPhysicalInventory = New clsDsPhysicalInventory
                    sdaDataAdapter.Fill(dsPhysicalInventory, "PhysicalInventory")
                End Using

            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw

        Catch exError As Exception
            'process unexpected error
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
                exError.Message, exError)

        End Try

        Return dsPhysicalInventory
    End Function

    ''' <summary>Returns the PhysicalInventory table filterd by the given parameters and sorted by the given order</summary>
    ''' <param name="strOrderBy">The formatted ORDER BY string, e.g. "Code DESC, [Name]"</param>
    ''' <remarks>
    ''' Table: PhysicalInventory
    ''' Order By: strOrderBy
    ''' </remarks>
    Friend Shared Function GetDataSetSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsPhysicalInventory

        'Returns the records from the PhysicalInventory table. 
        'Initialises, fills and returns a PhysicalInventory dataset

        Dim lstParams As List(Of String)
        Dim strSQL As String
        Dim dsPhysicalInventory As clsDsPhysicalInventory

        ' The ORDER BY is appended only after the WHERE clause is complete, because SQL requires
        ' that order. The parameter names are checked before the sort order.
        Try
            'build the WHERE clause using the parameters given
            lstParams = New List(Of String)

            ' prepare the base SQL statement
            strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            ' build the WHERE clause
            For Each spParam As SqlParameter In aspParams

                'assert correct formatting for the input parameter
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                'add column match statement to where clause
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' if parameters have been supplied then add the WHERE clause
            If lstParams.Count > 0 Then _
                strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

            'add sort order
            strSQL &= " ORDER BY " & ValidateOrderBy(strOrderBy)

            ' create command and dataset
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.AddRange(aspParams)

                ' create and fill dataset
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dsPhysicalInventory = New clsDsPhysicalInventory
                    sdaDataAdapter.Fill(dsPhysicalInventory, "PhysicalInventory")
                End Using

            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw

        Catch exError As Exception
            'process unexpected error
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
                exError.Message, exError)

        End Try

        Return dsPhysicalInventory
    End Function

    ''' <summary>Returns the PhysicalInventory table filterd by the given parameters using LIKE for parameters where appropriate</summary>
    ''' <remarks>
    ''' Table: PhysicalInventory
    ''' Where: [column] LIKE @param
    ''' </remarks>
    Friend Shared Function GetDataSetLike( _
    ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsPhysicalInventory

        'Returns the records from the PhysicalInventory table. 
        'Initialises, fills and returns a PhysicalInventory dataset for records matching the given parameters

        Dim lstParams As List(Of String)
        Dim strSQL As String
        Dim dsPhysicalInventory As clsDsPhysicalInventory

        ' The WHERE clause is built as in GetDataSet, except that string values are compared with
        ' LIKE.
        Try
            'build the WHERE clause using the parameters given
            lstParams = New List(Of String)

            ' prepare the base SQL statement
            strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            ' build the WHERE clause
            For Each spParam As SqlParameter In aspParams

                'assert correct formatting for the input parameter
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                'add column match statement to where clause
                If TypeOf spParam.Value Is String Then
                    ' Only values whose .NET type is String use LIKE, so the caller's % and _
                    ' wildcards apply. For example, @Description set to "Count%" builds
                    ' "[Description] LIKE @Description", and a string without wildcards matches
                    ' like equality.
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates, Nothing and DBNull values use =. The choice depends on the
                    ' value's type, not on the parameter's SqlDbType.
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            ' if parameters have been supplied then add the WHERE clause
            If lstParams.Count > 0 Then _
                strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")


            ' create command and dataset
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.AddRange(aspParams)

                ' create and fill dataset
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dsPhysicalInventory = New clsDsPhysicalInventory
                    sdaDataAdapter.Fill(dsPhysicalInventory, "PhysicalInventory")
                End Using

            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw

        Catch exError As Exception
            'process unexpected error
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
                exError.Message, exError)

        End Try

        Return dsPhysicalInventory
    End Function

    ''' <summary>Returns the PhysicalInventory table filterd by the given parameters using LIKE for parameters where appropriate and sorted by the given order</summary>
    ''' <param name="strOrderBy">The formatted ORDER BY string, e.g. "Code DESC, [Name]"</param>
    ''' <remarks>
    ''' Table: PhysicalInventory
    ''' Order By: strOrderBy
    ''' </remarks>
    Friend Shared Function GetDataSetLikeSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsPhysicalInventory

        'Returns the records from the PhysicalInventory table. 
        'Initialises, fills and returns a PhysicalInventory dataset for records matching the given parameters

        Dim lstParams As List(Of String)
        Dim strSQL As String
        Dim dsPhysicalInventory As clsDsPhysicalInventory

        ' This combines the LIKE filter above with a checked sort order appended after the WHERE
        ' clause.
        Try
            'build the WHERE clause using the parameters given
            lstParams = New List(Of String)

            ' prepare the base SQL statement
            strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            ' build the WHERE clause
            For Each spParam As SqlParameter In aspParams

                'assert correct formatting for the input parameter
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                'add column match statement to where clause
                If TypeOf spParam.Value Is String Then
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            ' if parameters have been supplied then add the WHERE clause
            If lstParams.Count > 0 Then _
                strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

            'add sort order
            strSQL &= " ORDER BY " & ValidateOrderBy(strOrderBy)

            ' create command and dataset
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.AddRange(aspParams)

                ' create and fill dataset
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dsPhysicalInventory = New clsDsPhysicalInventory
                    sdaDataAdapter.Fill(dsPhysicalInventory, "PhysicalInventory")
                End Using

            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw

        Catch exError As Exception
            'process unexpected error
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
                exError.Message, exError)

        End Try

        Return dsPhysicalInventory
    End Function

#End Region

#Region " GetDataSet Method Overloads (single record) "

    ''' <summary>Returns a single PhysicalInventory record</summary>
    ''' <param name="scConnection">Connection to use</param>
    ''' <param name="stTransaction">Transaction to use</param>
    ''' <param name="intID">ID of the record</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsPhysicalInventory

        'Returns the records from the PhysicalInventory table

        Dim strSQL As String
        Dim dsPhysicalInventory As clsDsPhysicalInventory

        ' An ID with no row gives an empty table in the dataset rather than an error.
        Try
            'prepare the SQL statement
            strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] WHERE [ID] = @ID"

            ' create command and dataset
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                'add parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' create and fill dataset
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dsPhysicalInventory = New clsDsPhysicalInventory
                    sdaDataAdapter.Fill(dsPhysicalInventory, "PhysicalInventory")
                End Using

            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw

        Catch exError As Exception
            'process unexpected error
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
                exError.Message, exError)

        End Try

        Return dsPhysicalInventory

    End Function

#End Region

#Region " GetRecord Method Overloads "

    ''' <summary>Returns the data for a single PhysicalInventory record</summary>
    ''' <param name="scConnection">Connection to use</param>
    ''' <param name="stTransaction">Transaction to use</param>
    ''' <param name="intID">ID of the record</param>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsPhysicalInventory

        'Returns the records from the PhysicalInventory table

        Dim strSQL As String
        Dim dsPhysicalInventory As clsDsPhysicalInventory

        ' This is the same query as GetDataSet with an ID; only the error text differs.
        Try
            'prepare the SQL statement
            strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] WHERE [ID] = @ID"

            ' create command and dataset
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                'add parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' create and fill dataset
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dsPhysicalInventory = New clsDsPhysicalInventory
                    sdaDataAdapter.Fill(dsPhysicalInventory, "PhysicalInventory")
                End Using

            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw

        Catch exError As Exception
            'process unexpected error
            Throw New ApplicationException("clsDbPhysicalInventory.GetRecord: Error retrieving data from table ""PhysicalInventory"": " & _
                exError.Message, exError)

        End Try

        Return dsPhysicalInventory
    End Function

    ''' <summary>Returns the unique PhysicalInventory record for the given parameters</summary>
    ''' <remarks>
    ''' Table: PhysicalInventory
    ''' </remarks>
    Friend Shared Function GetRecord( _
    ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsPhysicalInventory

        'Returns the records from the PhysicalInventory table. 
        'Initialises, fills and returns a PhysicalInventory dataset

        Dim lstParams As List(Of String)
        Dim strSQL As String
        Dim dsPhysicalInventory As clsDsPhysicalInventory

        ' Every row matching all parameters is returned. Nothing here limits the result to one row
        ' or checks how many came back.
        Try
            'build the WHERE clause using the parameters given
            lstParams = New List(Of String)

            ' prepare the base SQL statement
            strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            ' build the WHERE clause
            For Each spParam As SqlParameter In aspParams

                'assert correct formatting for the input parameter
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                'add column match statement to where clause
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' if parameters have been supplied then add the WHERE clause
            If lstParams.Count > 0 Then _
                strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")


            ' create command and dataset
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.AddRange(aspParams)

                ' create and fill dataset
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dsPhysicalInventory = New clsDsPhysicalInventory
                    sdaDataAdapter.Fill(dsPhysicalInventory, "PhysicalInventory")
                End Using

            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw

        Catch exError As Exception
            'process unexpected error
            Throw New ApplicationException("clsDbPhysicalInventory.GetRecord: Error retrieving data from table ""PhysicalInventory"": " & _
                exError.Message, exError)

        End Try

        Return dsPhysicalInventory
    End Function

    ''' <summary>
    '''	Returns the unique record for the given parameters using LIKE for parameters where appropriate</summary>
    ''' <remarks>
    ''' Table: PhysicalInventory
    ''' Where: [column] LIKE @param
    ''' </remarks>
    Friend Shared Function GetRecordLike( _
    ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsPhysicalInventory

        'Returns the records from the PhysicalInventory table. 
        'Initialises, fills and returns a PhysicalInventory dataset

        Dim lstParams As List(Of String)
        Dim strSQL As String
        Dim dsPhysicalInventory As clsDsPhysicalInventory

        ' String values use LIKE, so one pattern can match several rows, and all of them are
        ' returned.
        Try
            'build the WHERE clause using the parameters given
            lstParams = New List(Of String)

            ' prepare the base SQL statement
            strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            ' build the WHERE clause
            For Each spParam As SqlParameter In aspParams

                'assert correct formatting for the input parameter
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                'add column match statement to where clause
                If TypeOf spParam.Value Is String Then
                    ' A value such as "A%" matches every row whose column starts with A, not a
                    ' single record.
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            ' if parameters have been supplied then add the WHERE clause
            If lstParams.Count > 0 Then _
                strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")


            ' create command and dataset
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.AddRange(aspParams)

                ' create and fill dataset
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    dsPhysicalInventory = New clsDsPhysicalInventory
                    sdaDataAdapter.Fill(dsPhysicalInventory, "PhysicalInventory")
                End Using

            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw

        Catch exError As Exception
            'process unexpected error
            Throw New ApplicationException("clsDbPhysicalInventory.GetRecord: Error retrieving data from table ""PhysicalInventory"": " & _
                exError.Message, exError)

        End Try

        Return dsPhysicalInventory
    End Function

#End Region

#Region " Delete Method Overloads "

    ''' <summary>Deletes the given record</summary>
    Friend Shared Sub Delete(ByVal intID As Integer)

        ' This overload uses its own connection from Settings.RmsConnectionString. The delete
        ' therefore commits on its own, outside any transaction the caller holds.
        Dim strSQL As String

        ' The Using block disposes the connection even when the delete throws, so the connection
        ' is released on every path.
        Try
            'prepare the SQL statement
            strSQL = "DELETE FROM [PhysicalInventory] WHERE [ID] = @ID"

            'get a new connection
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                'open the database connection
                scConnection.Open()

                'create the command
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The affected-row count from ExecuteNonQuery is discarded, so an ID with no
                    ' row raises no error.
                    scCommand.CommandTimeout = 15

                    'add parameters
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    'execute the query
                    scCommand.ExecuteNonQuery()
                End Using

                'close the database connection
                scConnection.Close()

            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw

        Catch exError As Exception
            'process unexpected error
            Throw New ApplicationException("clsDbPhysicalInventory.Delete: Error deleting data from table ""PhysicalInventory"": " & _
                exError.Message, exError)

        End Try

    End Sub

    ''' <summary>Deletes the given record</summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)

        ' The caller's connection must already be open, because ExecuteNonQuery does not open it.
        ' No transaction is attached, and if one is active on this connection the command fails,
        ' so use the overload taking stTransaction then.
        Dim strSQL As String

        Try
            'prepare the SQL statement
            strSQL = "DELETE FROM [PhysicalInventory] WHERE [ID] = @ID"

            'create the command
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                'add parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                'execute the query
                scCommand.ExecuteNonQuery()
            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw

        Catch exError As Exception
            'process unexpected error
            Throw New ApplicationException("clsDbPhysicalInventory.Delete: Error deleting data from table ""PhysicalInventory"": " & _
                exError.Message, exError)

        End Try

    End Sub

    ''' <summary>Deletes the given record</summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

        ' stTransaction must belong to scConnection. The delete then commits or rolls back with
        ' the caller's transaction, and nothing here commits it.
        Dim strSQL As String

        Try
            'prepare the SQL statement
            strSQL = "DELETE FROM [PhysicalInventory] WHERE [ID] = @ID"

            'create the command
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                'add parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                'execute the query
                scCommand.ExecuteNonQuery()
            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw

        Catch exError As Exception
            'process unexpected error
            Throw New ApplicationException("clsDbPhysicalInventory.Delete: Error deleting data from table ""PhysicalInventory"": " & _
                exError.Message, exError)

        End Try

    End Sub

#End Region

End Class
