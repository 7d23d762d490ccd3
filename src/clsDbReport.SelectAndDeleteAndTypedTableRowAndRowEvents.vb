' Reads, deletes and filters rows of the Report table, and defines the typed DataTable, DataRow
' and event-argument types that hold those rows. GetRecordLike builds a SELECT whose WHERE clause
' comes from the parameter names, then fills a new clsDsReport through a SqlDataAdapter on the
' caller's connection and transaction. The Delete overloads remove one row by ID, either on a
' connection they open and close themselves or on one the caller supplies. The two lookup
' functions turn the same kind of parameter list into a DataTable.Select filter and search rows
' already in memory rather than the database. The shared data methods pass ThreadAbortException
' through untouched and wrap any other error in an ApplicationException that names the method and
' table.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Runtime.Serialization


Partial Friend NotInheritable Class clsDbReport
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsReport
        Dim dsData As clsDsReport
        Dim lstWhere As List(Of String)
        Dim spParam As SqlParameter
        Dim strSql As String
        Try
            lstWhere = New List(Of String)
            strSql = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] FROM [Report]"
            For Each spParam In aspParams
                ' The name is both the SQL placeholder and, after trimming, the bracketed column
                ' name, so a name without "@" could not serve as a placeholder.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' VB's Join adds no separator for a single condition, so one parameter yields a plain
            ' "WHERE [col] ..." clause.
            If lstWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' A SqlParameter can belong to only one command's collection at a time, so the
                ' objects passed in become attached to this command.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsData = New clsDsReport
                    ' The rows land in the dataset's table named "Report".
                    sdaAdapter.Fill(dsData, "Report")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Rethrown as is, so thread aborts are not disguised as data errors by the wrapper
            ' below.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReport.GetRecord: Error retrieving data from table ""Report"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Opens its own connection from modDeclarations.Settings.RmsConnectionString and closes it
    ''' again. The result of ExecuteNonQuery is ignored, so an ID that matches no row deletes
    ''' nothing and raises no error.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)
        Dim strSql As String
        Try
            strSql = "DELETE FROM [Report] WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReport.Delete: Error deleting data from table ""Report"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses a connection the caller has already opened and leaves it open. If a local transaction
    ''' is pending on that connection, SqlClient rejects a command that lacks it, so the
    ''' three-argument overload is needed in that case.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
        Try
            Dim strSql As String = "DELETE FROM [Report] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReport.Delete: Error deleting data from table ""Report"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs inside the caller's transaction; committing or rolling back is left to the caller.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
        Try
            Dim strSql As String = "DELETE FROM [Report] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReport.Delete: Error deleting data from table ""Report"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtReport, ByVal ParamArray aspParams() As SqlParameter) As clsDrReport
        Dim adrRows() As clsDrReport
        Dim lstWhere As New List(Of String)
        Dim spParam As SqlParameter
        Try
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' Doubling single quotes keeps a quote inside the value from ending the
                    ' expression's string literal.
                    lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    ' CStr of a Boolean gives "True" or "False", which the expression engine
                    ' compares against the Boolean column.
                    lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf spParam.Value Is DateTime Then
                    ' Under the invariant culture the default format is "MM/dd/yyyy HH:mm:ss",
                    ' which the #...# date literal of DataTable expressions parses regardless of
                    ' the machine's culture.
                    lstWhere.Add(String.Format(CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' The invariant number format keeps a dot as the decimal separator. Strings
                    ' have already been taken by the first branch, so only true numeric values
                    ' reach here.
                    lstWhere.Add(String.Format(CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    ' A DBNull value lands here with its type named. A Nothing value fails on
                    ' GetType with a NullReferenceException, which the outer handler wraps.
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next
            ' The cast holds because GetRowType makes Select allocate a clsDrReport array rather
            ' than a plain DataRow array.
            adrRows = DirectCast(dtTable.Select(String.Join(" AND ", lstWhere.ToArray())), clsDrReport())
            If adrRows Is Nothing OrElse adrRows.Length = 0 Then Return Nothing
            Return adrRows(0)
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReport.LookupDataRowFromTable: Error filtering data in table ""Report"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same filter rules as LookupDataRowFromTable but copies every match into a new
    ''' table. ImportRow copies values and row state, so edits to the result leave dtTable
    ''' untouched. When nothing matches, the result is an empty table.
    ''' </summary>
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtReport, ByVal ParamArray aspParams() As SqlParameter) As clsDtReport
        Dim adrRows() As clsDrReport
        Dim drRow As clsDrReport
        Dim dtResult As clsDtReport
        Dim lstWhere As New List(Of String)
        Dim spParam As SqlParameter
        Try
            ' The parameterless constructor gives the result the six named columns, which
            ' ImportRow matches by name.
            dtResult = New clsDtReport
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf spParam.Value Is DateTime Then
                    lstWhere.Add(String.Format(CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    lstWhere.Add(String.Format(CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next
            adrRows = DirectCast(dtTable.Select(String.Join(" AND ", lstWhere.ToArray())), clsDrReport())
            If Not adrRows Is Nothing Then
                For Each drRow In adrRows
                    dtResult.ImportRow(drRow)
                Next
            End If
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReport.LookupDataTableFromTable: Error filtering data in table ""Report"": " & ex.Message, ex)
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' Typed table for Report rows. The column fields cache the DataColumn objects that the
    ''' clsDrReport properties read through, so they must be set by InitClass or InitVars before any
    ''' row property is used.
    ''' </summary>
    Friend Class clsDtReport
        Inherits TypedTableBase(Of clsDrReport)

        Private m_dcID As DataColumn
        Private m_dcReportFilename As DataColumn
        Private m_dcDescription As DataColumn
        Private m_dcSettings As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcStoreID As DataColumn

        ''' <summary>
        ''' Creates the six columns inside BeginInit and EndInit under the table name "Report".
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Report"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub
        ''' <summary>
        ''' Copies only table-level settings, and only where they differ from the owning DataSet, so
        ''' the source table must belong to a DataSet. No columns are created and InitVars is not
        ''' called, so the column fields stay Nothing until InitVars runs.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        ''' <summary>
        ''' The base constructor restores the columns from the serialized data, and InitVars then
        ''' rebinds the cached fields to them by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property
        Public ReadOnly Property ReportFilenameColumn() As DataColumn
            Get
                Return Me.m_dcReportFilename
            End Get
        End Property
        Public ReadOnly Property DescriptionColumn() As DataColumn
            Get
                Return Me.m_dcDescription
            End Get
        End Property
        Public ReadOnly Property SettingsColumn() As DataColumn
            Get
                Return Me.m_dcSettings
            End Get
        End Property
        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property
        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        ''' <summary>
        ''' Valid indexes are 0 to Count - 1, as for Rows. The cast holds because every row is built
        ''' by NewRowFromBuilder.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrReport
            Get
                Return DirectCast(Me.Rows(index), clsDrReport)
            End Get
        End Property
        Public Event ReportRowChanging As ReportRowChangeEventHandler
        Public Event ReportRowChanged As ReportRowChangeEventHandler
        Public Event ReportRowDeleting As ReportRowChangeEventHandler
        Public Event ReportRowDeleted As ReportRowChangeEventHandler
        Public Overloads Sub AddReportRow(ByVal row As clsDrReport)
            Me.Rows.Add(row)
        End Sub
        ''' <summary>
        ''' The values follow the column order set in InitClass. The Nothing in the DBTimeStamp slot
        ''' makes ItemArray use that column's default, which is DBNull here.
        ''' </summary>
        Public Overloads Function AddReportRow( _
                    ByVal ID As Integer, _
                    ByVal ReportFilename As String, _
                    ByVal Description As String, _
                    ByVal Settings As String, _
                    ByVal StoreID As Integer) As clsDrReport
            Dim rowclsDrReport As clsDrReport = DirectCast(Me.NewRow, clsDrReport)
            Dim columnValuesArray() As Object = New Object() {ID, ReportFilename, Description, Settings, Nothing, StoreID}
            rowclsDrReport.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrReport)
            Return rowclsDrReport
        End Function
        ''' <summary>
        ''' The base Clone builds the copy through CreateInstance and copies the schema. InitVars
        ''' then points the cached fields at the clone's own columns instead of the original's.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtReport = DirectCast(MyBase.Clone, clsDtReport)
            cln.InitVars()
            Return cln
        End Function
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtReport
        End Function
        ''' <summary>
        ''' Looks the columns up by name; a name missing from Columns leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = Me.Columns("ID")
            Me.m_dcReportFilename = Me.Columns("ReportFilename")
            Me.m_dcDescription = Me.Columns("Description")
            Me.m_dcSettings = Me.Columns("Settings")
            Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
            Me.m_dcStoreID = Me.Columns("StoreID")
        End Sub
        ''' <summary>
        ''' Only Settings and DBTimeStamp accept DBNull. ID, ReportFilename, Description and StoreID
        ''' must be set before a row can be added. The order matches the SELECT in GetRecordLike.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcID)
            Me.m_dcReportFilename = New DataColumn("ReportFilename", GetType(String), Nothing, MappingType.Element)
            Me.m_dcReportFilename.AllowDBNull = False
            Me.Columns.Add(Me.m_dcReportFilename)
            Me.m_dcDescription = New DataColumn("Description", GetType(String), Nothing, MappingType.Element)
            Me.m_dcDescription.AllowDBNull = False
            Me.Columns.Add(Me.m_dcDescription)
            Me.m_dcSettings = New DataColumn("Settings", GetType(String), Nothing, MappingType.Element)
            Me.m_dcSettings.AllowDBNull = True
            Me.Columns.Add(Me.m_dcSettings)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            Me.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcStoreID)
        End Sub
        Public Function NewReportRow() As clsDrReport
            Return DirectCast(Me.NewRow, clsDrReport)
        End Function
        ''' <summary>
        ''' Every row the table creates is a clsDrReport, which the DirectCasts throughout this
        ''' class rely on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrReport(builder)
        End Function
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrReport)
        End Function
        ''' <summary>
        ''' ReportRowChangedEvent is the hidden field behind the event and is Nothing while no
        ''' handler is attached, so no event arguments are built then. Base handlers run first.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ReportRowChangedEvent) Is Nothing) Then
                RaiseEvent ReportRowChanged(Me, New clsDtReportRowChangeEventArgs(DirectCast(e.Row, clsDrReport), e.Action))
            End If
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ReportRowChangingEvent) Is Nothing) Then
                RaiseEvent ReportRowChanging(Me, New clsDtReportRowChangeEventArgs(DirectCast(e.Row, clsDrReport), e.Action))
            End If
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ReportRowDeletedEvent) Is Nothing) Then
                RaiseEvent ReportRowDeleted(Me, New clsDtReportRowChangeEventArgs(DirectCast(e.Row, clsDrReport), e.Action))
            End If
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ReportRowDeletingEvent) Is Nothing) Then
                RaiseEvent ReportRowDeleting(Me, New clsDtReportRowChangeEventArgs(DirectCast(e.Row, clsDrReport), e.Action))
            End If
        End Sub
        ''' <summary>
        ''' Rows.Remove detaches the row rather than marking it Deleted, so an adapter update will
        ''' not issue a DELETE for it.
        ''' </summary>
        Public Sub RemoveReportRow(ByVal row As clsDrReport)
            Me.Rows.Remove(row)
        End Sub
        Public Delegate Sub ReportRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtReportRowChangeEventArgs)
    End Class
    ''' <summary>
    ''' Typed row for clsDtReport. The owning table is cached at construction so that each property
    ''' can reach its DataColumn.
    ''' </summary>
    Friend Class clsDrReport
        Inherits DataRow

        Private m_dtReport As clsDtReport

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtReport = DirectCast(Me.Table, clsDtReport)
        End Sub
        Public Property ID() As Integer
            Get
                ' ID and StoreID disallow DBNull, so CInt always receives a number once the row
                ' holds data.
                Return CInt(Me(Me.m_dtReport.IDColumn))
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtReport.IDColumn) = Value
            End Set
        End Property
        Public Property ReportFilename() As String
            Get
                Return CStr(Me(Me.m_dtReport.ReportFilenameColumn))
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtReport.ReportFilenameColumn) = Value
            End Set
        End Property
        Public Property Description() As String
            Get
                Return CStr(Me(Me.m_dtReport.DescriptionColumn))
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtReport.DescriptionColumn) = Value
            End Set
        End Property
        Public Property Settings() As String
            Get
                ' Casting DBNull to String throws InvalidCastException, which is rethrown as
                ' StrongTypingException, so callers should test IsSettingsNull first.
                Try
                    Return CStr(Me(Me.m_dtReport.SettingsColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Settings' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtReport.SettingsColumn) = Value
            End Set
        End Property
        Public Function IsSettingsNull() As Boolean
            Return Me.IsNull(Me.m_dtReport.SettingsColumn)
        End Function
        Public Sub SetSettingsNull()
            Me(Me.m_dtReport.SettingsColumn) = System.Convert.DBNull
        End Sub
        Public Property DBTimeStamp() As Byte()
            Get
                ' DirectCast of DBNull to Byte() fails the same way, so IsDBTimeStampNull should
                ' be checked before reading.
                Try
                    Return DirectCast(Me(Me.m_dtReport.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                Me(Me.m_dtReport.DBTimeStampColumn) = Value
            End Set
        End Property
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtReport.DBTimeStampColumn)
        End Function
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtReport.DBTimeStampColumn) = System.Convert.DBNull
        End Sub
        Public Property StoreID() As Integer
            Get
                Return CInt(Me(Me.m_dtReport.StoreIDColumn))
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtReport.StoreIDColumn) = Value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Carries the typed row and the DataRowAction from the base row events into the
    ''' Report-specific events raised by clsDtReport.
    ''' </summary>
    Friend Class clsDtReportRowChangeEventArgs
        Inherits System.EventArgs
        Private eventRow As clsDrReport
        Private eventAction As DataRowAction
        Public Sub New(ByVal row As clsDrReport, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        Public ReadOnly Property Row() As clsDrReport
            Get
                Return Me.eventRow
            End Get
        End Property
        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
