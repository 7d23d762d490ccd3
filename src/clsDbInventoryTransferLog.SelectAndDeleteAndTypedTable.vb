' Reads, deletes and filters rows of the InventoryTransferLog table, and declares the strongly
' typed DataTable that holds those rows. The Get methods select the same fifteen columns. Each one
' either keys on ID or filters with a WHERE clause built from SqlParameters whose names, minus the
' '@', are column names, then fills a new clsDsInventoryTransferLog on the caller's connection and
' optional transaction. The Delete overloads remove a row by ID. The Lookup methods filter an
' already loaded clsDtInventoryTransferLog in memory instead of querying the server. Every Get,
' Delete and Lookup method passes ThreadAbortException through and wraps other errors in
' ApplicationException.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbInventoryTransferLog
    '---------------------------------------------------------------------
    ' Returns a typed DataSet from table "InventoryTransferLog" given a SQL statement
    '---------------------------------------------------------------------
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsInventoryTransferLog

        ' Any failure below is caught by the handlers at the end of the method, including the
        ' ApplicationException from the parameter-name check, so even that error reaches the
        ' caller wrapped a second time with the method prefix.
        Try
            '-----------------------------------------------------------------
            ' Build the SQL statement
            '-----------------------------------------------------------------
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlParameter
            ' The columns are listed by name, so Fill can map each result column onto the typed
            ' table's column of the same name.
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"
            ' Each parameter adds one predicate and is also attached to the command, so its name
            ' must be a real column name with '@' in front. With no parameters the loop adds
            ' nothing and no WHERE is emitted, so every row of the table is returned, sorted.
            For Each spParam In aspParams

                '---------------------------------------------------------
                ' Validate the sql parameter name
                '---------------------------------------------------------
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                '---------------------------------------------------------
                ' Add to the WHERE clause
                '---------------------------------------------------------
                If TypeOf spParam.Value Is String Then
                    ' String values are compared with LIKE, so the caller puts any wildcards
                    ' inside the value. For example, @BatchNumber = "B%" becomes "[BatchNumber]
                    ' LIKE @BatchNumber" and matches every batch starting with B, while a value
                    ' without % or _ behaves much like equality. Trim strips '@' from both ends of
                    ' the name.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Values that are not strings, such as numbers and dates, get an equality test
                    ' instead of LIKE.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next
            ' Predicates are joined with AND, so every one must hold. Example: @StoreID = 3 and
            ' @BatchNumber = "B%" give "... WHERE [StoreID] = @StoreID AND [BatchNumber] LIKE
            ' @BatchNumber".
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            ' strOrderBy is appended verbatim and must be a complete sort list such as
            ' "[DateTransferred] DESC, [ID]". An empty string leaves a bare ORDER BY that the
            ' server rejects, and the caller sees it as the wrapped ApplicationException.
            strSQL &= " ORDER BY " & strOrderBy
            '-----------------------------------------------------------------
            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The timeout is in seconds. A query that runs longer fails with a SqlException,
                ' which is wrapped like any other error.
                scmCommand.CommandTimeout = 15

                ' The same SqlParameter objects that named the predicates now supply the values,
                ' so the names in the SQL text and in the collection match by construction. A
                ' SqlParameter can belong to only one command's collection, so callers pass fresh
                ' instances on each call.
                scmCommand.Parameters.AddRange(aspParams)

                '-----------------------------------------------------------------
                ' Fill a data set
                '-----------------------------------------------------------------
                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    '---------------------------------------------------------
                    ' Fill the DataSet.
                    '---------------------------------------------------------
                    Dim dsData As New clsDsInventoryTransferLog
                    ' Fill opens a closed connection for the call and closes it again, but leaves
                    ' an already open connection open. Rows land in the dataset's
                    ' InventoryTransferLog table. With no matches, the dataset is still returned,
                    ' with that table empty rather than Nothing.
                    sdaAdapter.Fill(dsData, "InventoryTransferLog")

                    '---------------------------------------------------------
                    ' Return the dataset
                    '---------------------------------------------------------
                    Return dsData

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged so the wrapper below does not disguise them as
            ' data errors.
            Throw

        Catch ex As Exception
            ' Other failures become an ApplicationException that carries the original message,
            ' with the original exception kept as InnerException for its stack trace and SQL error
            ' details.
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    '---------------------------------------------------------------------
    ' Returns a typed DataSet from table "InventoryTransferLog" given an ID
    '---------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsInventoryTransferLog

        Try
            ' Only the ID varies, and it always goes through the @ID parameter, so the command
            ' text is identical on every call.
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog] WHERE [ID] = @ID"
            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15

                ' AddWithValue infers the SQL int type from the Integer argument. An ID with no
                ' matching row yields an empty table, not an error.
                scmCommand.Parameters.AddWithValue("@ID", intID)

                '-----------------------------------------------------------------
                ' Fill a data set
                '-----------------------------------------------------------------
                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    '---------------------------------------------------------
                    ' Fill the DataSet.
                    '---------------------------------------------------------
                    Dim dsData As New clsDsInventoryTransferLog
                    sdaAdapter.Fill(dsData, "InventoryTransferLog")

                    '---------------------------------------------------------
                    ' Return the dataset
                    '---------------------------------------------------------
                    Return dsData

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    '---------------------------------------------------------------------
    ' Returns a typed DataSet from table "InventoryTransferLog" given an ID
    '---------------------------------------------------------------------
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsInventoryTransferLog

        Try
            ' The command text, parameter and fill are identical to GetDataSet by ID; only the
            ' method name in the error message differs.
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog] WHERE [ID] = @ID"
            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.AddWithValue("@ID", intID)

                '-----------------------------------------------------------------
                ' Fill a data set
                '-----------------------------------------------------------------
                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    '---------------------------------------------------------
                    ' Fill the DataSet.
                    '---------------------------------------------------------
                    Dim dsData As New clsDsInventoryTransferLog
                    sdaAdapter.Fill(dsData, "InventoryTransferLog")

                    '---------------------------------------------------------
                    ' Return the dataset
                    '---------------------------------------------------------
                    Return dsData

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetRecord: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    '---------------------------------------------------------------------
    ' Returns a typed DataSet from table "InventoryTransferLog" given a SQL statement
    '---------------------------------------------------------------------
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsInventoryTransferLog

        Try
            '-----------------------------------------------------------------
            ' Build the SQL statement
            '-----------------------------------------------------------------
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"
            ' Unlike GetRecordLike and GetDataSetLikeSort, this overload tests every parameter
            ' with '=' whatever its type, so a string containing % is matched literally. No ORDER
            ' BY is added, so row order is whatever the server returns.
            For Each spParam In aspParams

                '---------------------------------------------------------
                ' Validate the sql parameter name
                '---------------------------------------------------------
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                '---------------------------------------------------------
                ' Add to the WHERE clause
                '---------------------------------------------------------
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next
            ' With no parameters the whole table is read. Example: @ItemID = 42 and @StoreID = 1
            ' give "WHERE [ItemID] = @ItemID AND [StoreID] = @StoreID".
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            '-----------------------------------------------------------------
            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15

                ' The parameters are attached only after the text is built, so an error during
                ' building means the command is never created.
                scmCommand.Parameters.AddRange(aspParams)

                '-----------------------------------------------------------------
                ' Fill a data set
                '-----------------------------------------------------------------
                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    '---------------------------------------------------------
                    ' Fill the DataSet.
                    '---------------------------------------------------------
                    Dim dsData As New clsDsInventoryTransferLog
                    sdaAdapter.Fill(dsData, "InventoryTransferLog")

                    '---------------------------------------------------------
                    ' Return the dataset
                    '---------------------------------------------------------
                    Return dsData

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetRecord: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    '---------------------------------------------------------------------
    ' Returns a typed DataSet from table "InventoryTransferLog" given a SQL statement
    '---------------------------------------------------------------------
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsInventoryTransferLog

        Try
            '-----------------------------------------------------------------
            ' Build the SQL statement
            '-----------------------------------------------------------------
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"
            ' Predicates are built exactly as in GetDataSetLikeSort, with LIKE for strings and '='
            ' for other values. The only difference is that no ORDER BY is appended.
            For Each spParam In aspParams

                '---------------------------------------------------------
                ' Validate the sql parameter name
                '---------------------------------------------------------
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                '---------------------------------------------------------
                ' Add to the WHERE clause
                '---------------------------------------------------------
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            '-----------------------------------------------------------------
            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.AddRange(aspParams)

                '-----------------------------------------------------------------
                ' Fill a data set
                '-----------------------------------------------------------------
                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    '---------------------------------------------------------
                    ' Fill the DataSet.
                    '---------------------------------------------------------
                    Dim dsData As New clsDsInventoryTransferLog
                    sdaAdapter.Fill(dsData, "InventoryTransferLog")

                    '---------------------------------------------------------
                    ' Return the dataset
                    '---------------------------------------------------------
                    Return dsData

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetRecord: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    '---------------------------------------------------------------------
    ' Deletes a row from table "InventoryTransferLog"
    '---------------------------------------------------------------------
    Friend Shared Sub Delete(ByVal intID As Integer)

        Try
            Dim strSQL As String = "DELETE FROM [InventoryTransferLog] WHERE [ID] = @ID"
            ' This overload owns its connection. It opens one from
            ' modDeclarations.Settings.RmsConnectionString and disposes it at the end, so the
            ' delete runs in autocommit mode, outside any transaction the caller holds.
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scmCommand As New SqlCommand(strSQL, scConnection)
                    scmCommand.CommandTimeout = 15

                    scmCommand.Parameters.AddWithValue("@ID", intID)

                    ' The affected-row count is discarded, so an ID with no row deletes nothing
                    ' and raises no error.
                    scmCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.Delete: Error deleting data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Sub

    '---------------------------------------------------------------------
    ' Deletes a row from table "InventoryTransferLog"
    '---------------------------------------------------------------------
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)

        Try
            Dim strSQL As String = "DELETE FROM [InventoryTransferLog] WHERE [ID] = @ID"
            ' The caller owns this connection and must already have it open, because
            ' ExecuteNonQuery needs an open connection. No transaction is attached, so SqlClient
            ' refuses to run the command on a connection that has a pending local transaction; use
            ' the transacted overload there.
            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.AddWithValue("@ID", intID)

                scmCommand.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.Delete: Error deleting data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Sub

    '---------------------------------------------------------------------
    ' Deletes a row from table "InventoryTransferLog"
    '---------------------------------------------------------------------
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

        Try
            Dim strSQL As String = "DELETE FROM [InventoryTransferLog] WHERE [ID] = @ID"
            ' The command joins stTransaction, so the delete commits or rolls back together with
            ' the caller's other work in that transaction.
            Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.AddWithValue("@ID", intID)

                scmCommand.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.Delete: Error deleting data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Sub

    '---------------------------------------------------------------------
    ' Returns a row from a DataTable for table "InventoryTransferLog" given a parameter list
    '---------------------------------------------------------------------
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtInventoryTransferLog, ByVal ParamArray aspParams() As SqlParameter) As clsDrInventoryTransferLog

        ' The filter built here uses DataTable expression syntax and is evaluated in memory
        ' against dtTable; it is not SQL sent to a server. The parameters only supply column names
        ' and values and are never attached to a command.
        Dim lstWhere As New List(Of String)
        Try
            Dim spParam As SqlParameter
            ' Each value is written as a literal according to its type, tested in the order
            ' String, Boolean, Date, then numeric. Strings are quoted with embedded quotes
            ' doubled, so @Type = "A'B" becomes "Type = 'A''B'". Testing String first keeps a
            ' numeric string such as "12" quoted as text. Booleans become 'True' or 'False'.
            ' Substring(1) drops only the leading '@'.
            For Each spParam In aspParams

                '---------------------------------------------------------
                ' Validate the sql parameter names and build a filter
                '---------------------------------------------------------
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                '---------------------------------------------------------
                ' Add to the WHERE clause
                '---------------------------------------------------------
                If TypeOf spParam.Value Is String Then
                    '-------------------------------------------------
                    ' SQL = String
                    '-------------------------------------------------
                    lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")

                ElseIf TypeOf spParam.Value Is Boolean Then
                    '-------------------------------------------------
                    ' SQL = Boolean
                    '-------------------------------------------------
                    lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")

                ElseIf TypeOf spParam.Value Is Date Then
                    '-------------------------------------------------
                    ' SQL = Date
                    '-------------------------------------------------
                    lstWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))

                ElseIf IsNumeric(spParam.Value) Then
                    '-------------------------------------------------
                    ' SQL = Number
                    '-------------------------------------------------
                    lstWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))

                Else
                    '-------------------------------------------------
                    ' Unhandled data type
                    '-------------------------------------------------
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")

                End If
            Next

            ' Dates are written between # marks in the invariant pattern (month/day/year, 24-hour
            ' time). Numbers use invariant formatting, so 1.5 becomes "Cost = 1.5" even where the
            ' local decimal separator is a comma. DBNull and Nothing values fall to the final
            ' branch and throw, so rows cannot be matched on null. An empty parameter list gives
            ' an empty filter, and Select then returns every row.
            Dim drResults As clsDrInventoryTransferLog() = DirectCast(dtTable.Select(String.Join(" AND ", lstWhere.ToArray())), clsDrInventoryTransferLog())
            ' No match returns Nothing rather than throwing, so callers must check the result for
            ' Nothing.
            If drResults Is Nothing OrElse drResults.Length = 0 Then Return Nothing

            ' Only the first match is returned, even when several rows satisfy the filter. The row
            ' is still attached to dtTable, so edits to it change that table.
            Return drResults(0)

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.LookupDataRowFromTable: Error filtering data in table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    '---------------------------------------------------------------------
    ' Returns a table from a DataTable for table "InventoryTransferLog" given a parameter list
    '---------------------------------------------------------------------
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtInventoryTransferLog, ByVal ParamArray aspParams() As SqlParameter) As clsDtInventoryTransferLog

        Dim dtFiltered As clsDtInventoryTransferLog
        Dim lstWhere As New List(Of String)
        Try
            ' A new table from the parameterless constructor supplies the schema that ImportRow
            ' copies rows into.
            dtFiltered = New clsDtInventoryTransferLog
            Dim spParam As SqlParameter
            For Each spParam In aspParams

                '---------------------------------------------------------
                ' Validate the sql parameter names and build a filter
                '---------------------------------------------------------
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                '---------------------------------------------------------
                ' Add to the WHERE clause
                '---------------------------------------------------------
                If TypeOf spParam.Value Is String Then
                    '-------------------------------------------------
                    ' SQL = String
                    '-------------------------------------------------
                    lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")

                ElseIf TypeOf spParam.Value Is Boolean Then
                    '-------------------------------------------------
                    ' SQL = Boolean
                    '-------------------------------------------------
                    lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")

                ElseIf TypeOf spParam.Value Is Date Then
                    '-------------------------------------------------
                    ' SQL = Date
                    '-------------------------------------------------
                    lstWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))

                ElseIf IsNumeric(spParam.Value) Then
                    '-------------------------------------------------
                    ' SQL = Number
                    '-------------------------------------------------
                    lstWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))

                Else
                    '-------------------------------------------------
                    ' Unhandled data type
                    '-------------------------------------------------
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")

                End If
            Next

            Dim drResults As clsDrInventoryTransferLog() = DirectCast(dtTable.Select(String.Join(" AND ", lstWhere.ToArray())), clsDrInventoryTransferLog())
            If Not drResults Is Nothing Then
                Dim drRow As clsDrInventoryTransferLog
                For Each drRow In drResults
                    ' ImportRow copies each matching row's values and RowState into dtFiltered and
                    ' leaves dtTable unchanged, so edits to the result do not reach the source
                    ' table.
                    dtFiltered.ImportRow(drRow)
                Next
            End If

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.LookupDataTableFromTable: Error filtering data in table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try

        ' This line is reached only when no exception escaped, so a partly filled table is never
        ' returned. No matches give an empty table, not Nothing.
        Return dtFiltered
    End Function

    '=====================================================================
    ' Class clsDtInventoryTransferLog
    '---------------------------------------------------------------------
    ' A strongly typed DataTable for table "InventoryTransferLog"
    '---------------------------------------------------------------------
    Partial Friend Class clsDtInventoryTransferLog
        Inherits TypedTableBase(Of clsDrInventoryTransferLog)

        '---------------------------------------------------------------------
        ' Constructors
        '---------------------------------------------------------------------
        Public Sub New()
            ' The name matches the source table name that the Get methods pass to Fill.
            Me.TableName = "InventoryTransferLog"
            ' BeginInit and EndInit bracket InitClass so that the table treats the whole setup as
            ' a single initialization pass.
            Me.BeginInit()
            InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' This constructor copies only table-level settings from an existing table, not its
        ''' columns or rows. The table passed in must belong to a DataSet, because its settings are
        ''' compared with the DataSet's.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            Me.TableName = table.TableName
            ' CaseSensitive, Locale and Namespace are copied only when the source table's value
            ' differs from its DataSet's, so values the source merely inherited are not fixed on
            ' this table.
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString() <> table.DataSet.Locale.ToString() Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            ' InitVars runs after the base constructor has restored the serialized table, so
            ' anything it reads from the table already exists.
            InitVars()
        End Sub

        '---------------------------------------------------------------------
        ' Public members
        '---------------------------------------------------------------------

#Region "Public Properties"

        ''' <summary>
        ''' Each column property returns its m_dc field directly rather than searching Columns by
        ''' name, so it reflects only what that field was last set to.
        ''' </summary>
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return m_dcID
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return m_dcItemID
            End Get
        End Property

        Public ReadOnly Property DetailIDColumn() As DataColumn
            Get
                Return m_dcDetailID
            End Get
        End Property

        Public ReadOnly Property QuantityColumn() As DataColumn
            Get
                Return m_dcQuantity
            End Get
        End Property

        Public ReadOnly Property DateTransferredColumn() As DataColumn
            Get
                Return m_dcDateTransferred
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property ReferenceIDColumn() As DataColumn
            Get
                Return m_dcReferenceID
            End Get
        End Property

        Public ReadOnly Property ReasonCodeIDColumn() As DataColumn
            Get
                Return m_dcReasonCodeID
            End Get
        End Property

        Public ReadOnly Property CashierIDColumn() As DataColumn
            Get
                Return m_dcCashierID
            End Get
        End Property

        Public ReadOnly Property TypeColumn() As DataColumn
            Get
                Return m_dcType
            End Get
        End Property

        Public ReadOnly Property ReferenceEntryIDColumn() As DataColumn
            Get
                Return m_dcReferenceEntryID
            End Get
        End Property

        Public ReadOnly Property CostColumn() As DataColumn
            Get
                Return m_dcCost
            End Get
        End Property

        Public ReadOnly Property BatchNumberColumn() As DataColumn
            Get
                Return m_dcBatchNumber
            End Get
        End Property

        Public ReadOnly Property ComputedQuantityColumn() As DataColumn
            Get
                Return m_dcComputedQuantity
            End Get
        End Property

        ''' <summary>
        ''' The count comes from Rows.Count, which also includes rows marked Deleted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' This indexes Rows directly, so deleted rows are included, and an index outside 0 to
        ''' Count - 1 throws IndexOutOfRangeException.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrInventoryTransferLog
            Get
                Return DirectCast(Me.Rows(index), clsDrInventoryTransferLog)
            End Get
        End Property

#End Region

    End Class
End Class
