' Defines a strongly typed in-memory table of import records (ID, Date, Type, Filename and a
' nullable DBTimeStamp byte array), its row class and its change-event arguments, plus two shared
' helpers that filter such a table by column values. The helpers turn each SqlParameter into a
' DataTable.Select filter term, using the parameter name without its leading "@" as the column
' name and formatting the value by its type. They join the terms with AND and return either the
' first matching row or a new table holding copies of all matches. The table keeps its columns in
' fields that rows read through their owning table, so those fields are re-pointed by InitVars
' after deserialization and cloning. Each base row event is raised again as a typed event carrying
' the row and its action.
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Runtime.Serialization


Partial Friend Class clsDbImport

#Region "Table Lookup Functions"

    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtImport, ByVal ParamArray aspParams() As SqlParameter) As clsDrImport
        Dim alstrWhere As New List(Of String)
        Dim adrsResults() As clsDrImport

        Try

            For Each spSource As SqlParameter In aspParams
                ' The leading "@" is required because Substring(1) strips the first character to
                ' get the column name.
                If spSource.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spSource.ParameterName)
                ElseIf TypeOf spSource.Value Is String Then
                    ' Single quotes are doubled so a value containing ' stays one string literal
                    ' in the filter expression.
                    alstrWhere.Add(spSource.ParameterName.Substring(1) & " = '" & DirectCast(spSource.Value, String).Replace("'", "''") & "'")
                ElseIf TypeOf spSource.Value Is Boolean Then
                    ' Concatenating a Boolean yields True or False, so the filter compares the
                    ' column with that quoted text.
                    alstrWhere.Add(spSource.ParameterName.Substring(1) & " = '" & CBool(spSource.Value) & "'")
                ElseIf TypeOf spSource.Value Is DateTime Then
                    ' The # delimiters mark a date literal in filter syntax, and the invariant
                    ' format keeps the text independent of the current culture.
                    alstrWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spSource.ParameterName.Substring(1) & " = #{0}#", spSource.Value))
                ElseIf IsNumeric(spSource.Value) Then
                    ' Strings were handled above, so this branch gets numeric values; the
                    ' invariant format renders 1.5 as 1.5, never 1,5, which the filter parser
                    ' needs.
                    alstrWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spSource.ParameterName.Substring(1) & " = {0}", spSource.Value))
                Else
                    ' A DBNull value ends here, and a Nothing value fails on GetType, so neither
                    ' can be filtered on; both end in the wrapped exception below.
                    Throw New ApplicationException("Cannot select by data type '" & spSource.Value.GetType().ToString & "' on field [" & spSource.ParameterName.Substring(1) & "]")
                End If
            Next

            ' Attempt to find this row
            adrsResults = CType(dtTable.Select(String.Join(" AND ", alstrWhere.ToArray)), clsDrImport())
            ' If several rows match, the order Select returns them in decides which row is first.
            If adrsResults Is Nothing OrElse adrsResults.Length = 0 Then
                ' Nothing
                Return Nothing
            Else
                ' Found
                Return adrsResults(0)
            End If

        Catch exThread As ThreadAbortException
            ' Thread aborts are passed on unchanged rather than wrapped like other errors.
            Throw

        Catch ex As Exception
            ' Other failures, such as a filter naming a column the table lacks, are wrapped with
            ' the original kept as the inner exception.
            Throw New ApplicationException("clsDbImport.LookupDataRowFromTable: Error filtering data in table ""Import"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Uses the same filter building as LookupDataRowFromTable but returns a new table holding
    ''' copies of every match, which is empty when nothing matches.
    ''' </summary>
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtImport, ByVal ParamArray aspParams() As SqlParameter) As clsDtImport
        Dim alstrWhere As New List(Of String)
        Dim adrsResults() As clsDrImport
        Dim drsRow As clsDrImport
        Dim dtReturn As clsDtImport

        Try
            ' The parameterless constructor gives the result the same five columns, which
            ' ImportRow matches by name.
            dtReturn = New clsDbImport.clsDtImport

            For Each spSource As SqlParameter In aspParams
                If spSource.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spSource.ParameterName)
                ElseIf TypeOf spSource.Value Is String Then
                    alstrWhere.Add(spSource.ParameterName.Substring(1) & " = '" & DirectCast(spSource.Value, String).Replace("'", "''") & "'")
                ElseIf TypeOf spSource.Value Is Boolean Then
                    alstrWhere.Add(spSource.ParameterName.Substring(1) & " = '" & CBool(spSource.Value) & "'")
                ElseIf TypeOf spSource.Value Is DateTime Then
                    alstrWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spSource.ParameterName.Substring(1) & " = #{0}#", spSource.Value))
                ElseIf IsNumeric(spSource.Value) Then
                    alstrWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spSource.ParameterName.Substring(1) & " = {0}", spSource.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & spSource.Value.GetType().ToString & "' on field [" & spSource.ParameterName.Substring(1) & "]")
                End If
            Next

            ' Attempt to find this row
            adrsResults = CType(dtTable.Select(String.Join(" AND ", alstrWhere.ToArray)), clsDrImport())
            If adrsResults IsNot Nothing Then
                ' Loop through our results and build a datatable
                For Each drsRow In adrsResults
                    ' ImportRow copies values and row state into dtReturn, so editing a returned
                    ' row leaves the source table unchanged.
                    dtReturn.ImportRow(drsRow)
                Next
            End If

        Catch exThread As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.LookupDataTableFromTable: Error filtering data in table ""Import"": " & ex.Message, ex)
        End Try

        ' Return our filtered datatable
        Return dtReturn

    End Function

#End Region

#Region "Typed Table"

    Friend Class clsDtImport
        Inherits TypedTableBase(Of clsDrImport)

        ''' <summary>
        ''' These fields hold the table's own columns so row properties avoid name lookups; they
        ''' must refer to columns of this instance.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcDate As DataColumn
        Private m_dcType As DataColumn
        Private m_dcFilename As DataColumn
        Private m_dcDBTimeStamp As DataColumn

        Public Event ImportRowChanging As ImportRowChangeEventHandler
        Public Event ImportRowChanged As ImportRowChangeEventHandler
        Public Event ImportRowDeleting As ImportRowChangeEventHandler
        Public Event ImportRowDeleted As ImportRowChangeEventHandler

        Public Delegate Sub ImportRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtImportRowChangeEventArgs)

        Public Sub New()
            ' BeginInit and EndInit bracket column creation in InitClass.
            Me.TableName = "Import"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only the name, case, locale, namespace, prefix and capacity settings; it adds no
        ''' columns and does not set the column fields. table.DataSet is read, so the source table
        ''' must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            Me.TableName = table.TableName
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' The base constructor restores the columns from the serialized data, and InitVars
            ' then points the fields at them.
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return m_dcID
            End Get
        End Property

        Public ReadOnly Property DateColumn() As DataColumn
            Get
                Return m_dcDate
            End Get
        End Property

        Public ReadOnly Property TypeColumn() As DataColumn
            Get
                Return m_dcType
            End Get
        End Property

        Public ReadOnly Property FilenameColumn() As DataColumn
            Get
                Return m_dcFilename
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                ' Rows.Count includes rows marked deleted until changes are accepted.
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrImport
            Get
                Return CType(Me.Rows(index), clsDrImport)
            End Get
        End Property

        Public Sub AddImportRow(ByVal row As clsDrImport)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The four values fill the first four columns in InitClass order, and DBTimeStamp keeps
        ''' its default null. Because Filename disallows null, Nothing for Filename fails when the
        ''' row is added.
        ''' </summary>
        Public Function AddImportRow(ByVal ID As Integer, ByVal [Date] As DateTime, ByVal Type As Short, ByVal Filename As String) As clsDrImport
            Dim drNewRow As clsDrImport = CType(Me.NewRow, clsDrImport)
            Dim aobjValues() As Object = New Object() {ID, [Date], Type, Filename}
            drNewRow.ItemArray = aobjValues
            Me.Rows.Add(drNewRow)
            Return drNewRow
        End Function

        Public Overrides Function Clone() As DataTable
            ' The base Clone builds the copy through CreateInstance, which makes this cast valid;
            ' InitVars then points the clone's fields at its own columns.
            Dim dtClone As clsDtImport = CType(MyBase.Clone, clsDtImport)
            dtClone.InitVars()
            Return dtClone
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtImport()
        End Function

        ''' <summary>
        ''' Columns are found by name, so a missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            m_dcID = Me.Columns("ID")
            m_dcDate = Me.Columns("Date")
            m_dcType = Me.Columns("Type")
            m_dcFilename = Me.Columns("Filename")
            m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
        End Sub

        ''' <summary>
        ''' The order of the Add calls fixes the column order used by ItemArray in AddImportRow.
        ''' Only DBTimeStamp accepts DBNull.
        ''' </summary>
        Private Sub InitClass()
            m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
            m_dcID.AllowDBNull = False
            Me.Columns.Add(m_dcID)
            m_dcDate = New DataColumn("Date", GetType(DateTime), Nothing, MappingType.Element)
            m_dcDate.AllowDBNull = False
            Me.Columns.Add(m_dcDate)
            m_dcType = New DataColumn("Type", GetType(Short), Nothing, MappingType.Element)
            m_dcType.AllowDBNull = False
            Me.Columns.Add(m_dcType)
            m_dcFilename = New DataColumn("Filename", GetType(String), Nothing, MappingType.Element)
            m_dcFilename.AllowDBNull = False
            Me.Columns.Add(m_dcFilename)
            m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, MappingType.Element)
            m_dcDBTimeStamp.AllowDBNull = True
            Me.Columns.Add(m_dcDBTimeStamp)
        End Sub

        Public Function NewImportRow() As clsDrImport
            Return CType(Me.NewRow, clsDrImport)
        End Function

        ''' <summary>
        ''' Makes NewRow produce clsDrImport instances, which the casts to clsDrImport throughout
        ''' rely on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrImport(builder)
        End Function

        ''' <summary>
        ''' The base uses this type to build typed row arrays, such as the ones Select returns,
        ''' which the casts to clsDrImport() in the lookup functions rely on.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrImport)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            ' The base handler runs first, so plain RowChanged subscribers see the change before
            ' ImportRowChanged; the other three overrides follow the same order.
            MyBase.OnRowChanged(e)
            RaiseEvent ImportRowChanged(Me, New clsDtImportRowChangeEventArgs(CType(e.Row, clsDrImport), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent ImportRowChanging(Me, New clsDtImportRowChangeEventArgs(CType(e.Row, clsDrImport), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent ImportRowDeleted(Me, New clsDtImportRowChangeEventArgs(CType(e.Row, clsDrImport), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent ImportRowDeleting(Me, New clsDtImportRowChangeEventArgs(CType(e.Row, clsDrImport), e.Action))
        End Sub

        Public Sub RemoveImportRow(ByVal row As clsDrImport)
            Me.Rows.Remove(row)
        End Sub

    End Class

    Friend Class clsDrImport
        Inherits DataRow

        ''' <summary>
        ''' Holds the owning table so each property can reach the cached column objects.
        ''' </summary>
        Private m_dtImport As clsDtImport

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The builder supplies the owning table; the cast fails for a row built by a table
            ' that is not a clsDtImport.
            m_dtImport = CType(Me.Table, clsDtImport)
        End Sub

        Public Property ID() As Integer
            Get
                ' A row made by NewImportRow holds DBNull until ID is assigned, and CInt on DBNull
                ' throws InvalidCastException; the other non-nullable properties behave the same.
                Return CInt(Me(m_dtImport.IDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(m_dtImport.IDColumn) = value
            End Set
        End Property

        Public Property [Date]() As DateTime
            Get
                Return CDate(Me(m_dtImport.DateColumn))
            End Get
            Set(ByVal value As DateTime)
                Me(m_dtImport.DateColumn) = value
            End Set
        End Property

        Public Property Type() As Short
            Get
                Return CShort(Me(m_dtImport.TypeColumn))
            End Get
            Set(ByVal value As Short)
                Me(m_dtImport.TypeColumn) = value
            End Set
        End Property

        Public Property Filename() As String
            Get
                Return CStr(Me(m_dtImport.FilenameColumn))
            End Get
            Set(ByVal value As String)
                Me(m_dtImport.FilenameColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    ' DBNull cannot be cast to Byte(), so reading a null timestamp throws; callers
                    ' check IsDBTimeStampNull first.
                    Return CType(Me(m_dtImport.DBTimeStampColumn), Byte())
                Catch ex As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", ex)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(m_dtImport.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(m_dtImport.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            ' Once this runs, IsDBTimeStampNull returns True and the DBTimeStamp getter throws.
            Me(m_dtImport.DBTimeStampColumn) = Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Each event raised by clsDtImport gets a new instance holding the affected row and the action
    ''' from the base event.
    ''' </summary>
    Friend Class clsDtImportRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrImport
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrImport, ByVal action As DataRowAction)
            eventRow = row
            eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrImport
            Get
                Return eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return eventAction
            End Get
        End Property

    End Class

#End Region

End Class
