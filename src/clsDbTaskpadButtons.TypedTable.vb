' Defines a typed DataTable named "TaskpadButtons" with fifteen columns and typed access to its
' rows, columns and row events. The public parameterless constructor builds the schema through
' InitClass. The deserialization constructor and Clone instead rebind the cached column fields by
' name through InitVars, because their columns are not the ones InitClass created. The overrides
' of NewRowFromBuilder and GetRowType make the table produce and report clsDrTaskpadButtons rows,
' which the indexer, the typed events and LookupDataTableFromTable rely on when they cast.
' LookupDataTableFromTable creates its result with the parameterless constructor and imports the
' filtered rows into it, so its output has this same schema.
Partial Friend NotInheritable Class clsDbTaskpadButtons

    ''' <summary>
    ''' Nested inside clsDbTaskpadButtons, so the lookup code in the same partial class can name it
    ''' directly. Each m_dc field caches one column so the column properties avoid looking up names
    ''' on every access.
    ''' </summary>
    Friend Class clsDtTaskpadButtons
        Inherits Global.System.Data.TypedTableBase(Of clsDrTaskpadButtons)

        ' The column fields within the table:
        Private m_dcID As Global.System.Data.DataColumn
        Private m_dcTaskpadID As Global.System.Data.DataColumn
        Private m_dcType As Global.System.Data.DataColumn
        Private m_dcFontSize As Global.System.Data.DataColumn
        Private m_dcFontName As Global.System.Data.DataColumn
        Private m_dcColor As Global.System.Data.DataColumn
        Private m_dcCaptionCustom As Global.System.Data.DataColumn
        Private m_dcFontOption As Global.System.Data.DataColumn
        Private m_dcImage As Global.System.Data.DataColumn
        Private m_dcButtonIndex As Global.System.Data.DataColumn
        Private m_dcObjectID As Global.System.Data.DataColumn
        Private m_dcImageAlignment As Global.System.Data.DataColumn
        Private m_dcFontColor As Global.System.Data.DataColumn
        Private m_dcHQID As Global.System.Data.DataColumn
        ''' <summary>
        ''' DBTimeStamp is the only column that AddTaskpadButtonsRow does not take a value for.
        ''' </summary>
        Private m_dcDBTimeStamp As Global.System.Data.DataColumn

        ''' <summary>
        ''' BeginInit and EndInit bracket the column setup so the table is only marked initialised
        ''' after all fifteen columns exist; a table built here always has the full schema.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "TaskpadButtons"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from the source table, not its columns or rows; it
        ''' reads table.DataSet, so the source table must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            ' Each setting is copied only when it differs from the owning DataSet's value, so
            ' settings equal to the DataSet's are left at this table's own defaults. Locale is
            ' compared by culture name through ToString.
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
        ''' The base constructor restores the columns from the serialized data, so InitVars must
        ''' then point the cached fields at them; without it every column property would return
        ''' Nothing.
        ''' </summary>
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Each column property returns the cached field and is only meaningful after InitClass or
        ''' InitVars has filled it.
        ''' </summary>
        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property TaskpadIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcTaskpadID
            End Get
        End Property

        Public ReadOnly Property TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcType
            End Get
        End Property

        Public ReadOnly Property FontSizeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcFontSize
            End Get
        End Property

        Public ReadOnly Property FontNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcFontName
            End Get
        End Property

        Public ReadOnly Property ColorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcColor
            End Get
        End Property

        Public ReadOnly Property CaptionCustomColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcCaptionCustom
            End Get
        End Property

        Public ReadOnly Property FontOptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcFontOption
            End Get
        End Property

        Public ReadOnly Property ImageColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcImage
            End Get
        End Property

        Public ReadOnly Property ButtonIndexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcButtonIndex
            End Get
        End Property

        Public ReadOnly Property ObjectIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcObjectID
            End Get
        End Property

        Public ReadOnly Property ImageAlignmentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcImageAlignment
            End Get
        End Property

        Public ReadOnly Property FontColorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcFontColor
            End Get
        End Property

        Public ReadOnly Property HQIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcHQID
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        ''' <summary>
        ''' Same value as Rows.Count, including rows that are marked deleted but not yet accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the stored row to the typed row; an index outside 0 to Count - 1 throws from the
        ''' Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrTaskpadButtons
            Get
                Return CType(Me.Rows(index), clsDrTaskpadButtons)
            End Get
        End Property

        ''' <summary>
        ''' These events fire only from the four On-overrides below, after the base DataTable events
        ''' for the same change.
        ''' </summary>
        Public Event TaskpadButtonsRowChanging As TaskpadButtonsRowChangeEventHandler
        Public Event TaskpadButtonsRowChanged As TaskpadButtonsRowChangeEventHandler
        Public Event TaskpadButtonsRowDeleting As TaskpadButtonsRowChangeEventHandler
        Public Event TaskpadButtonsRowDeleted As TaskpadButtonsRowChangeEventHandler

        ''' <summary>
        ''' The row must be detached and created by this table, for example through
        ''' NewTaskpadButtonsRow; a row that already belongs to a table is rejected by Rows.Add.
        ''' </summary>
        Public Overloads Sub AddTaskpadButtonsRow(ByVal row As clsDrTaskpadButtons)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Takes fourteen values, one for each column except DBTimeStamp. Because the value array
        ''' is shorter than the column list, DBTimeStamp keeps its default of DBNull.
        ''' </summary>
        Public Overloads Function AddTaskpadButtonsRow( _
                    ByVal ID As Integer, _
                    ByVal TaskpadID As Integer, _
                    ByVal Type As Integer, _
                    ByVal FontSize As Integer, _
                    ByVal FontName As String, _
                    ByVal Color As String, _
                    ByVal CaptionCustom As String, _
                    ByVal FontOption As Integer, _
                    ByVal Image() As Byte, _
                    ByVal ButtonIndex As Integer, _
                    ByVal ObjectID As String, _
                    ByVal ImageAlignment As Integer, _
                    ByVal FontColor As String, _
                    ByVal HQID As Integer) As clsDrTaskpadButtons

            ' Add the new row:
            Dim dr As clsDrTaskpadButtons = CType(Me.NewRow, clsDrTaskpadButtons)
            ' The values must stay in the column order set in InitClass; swapping two would
            ' silently shift data, for example putting FontName into Color, since ItemArray
            ' assigns values by position.
            Dim ia() As Object = New Object() {ID, TaskpadID, Type, FontSize, FontName, Color, CaptionCustom, FontOption, Image, _
                ButtonIndex, ObjectID, ImageAlignment, FontColor, HQID}

            ' Update the data row with the data:
            dr.ItemArray = ia

            ' Add the new datarow to the dataTable:
            Me.Rows.Add(dr)

            ' All done - return the new Datarow object:
            Return dr

        End Function

        ''' <summary>
        ''' The base Clone creates the copy through CreateInstance, and InitVars then rebinds the
        ''' copy's cached fields to the copy's own columns by name, so its column properties do not
        ''' point at stale column objects.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As clsDtTaskpadButtons = CType(MyBase.Clone, clsDtTaskpadButtons)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Called by the base class when it needs a new empty table of this type, as in Clone, so
        ''' copies stay clsDtTaskpadButtons rather than plain DataTables.
        ''' </summary>
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New clsDtTaskpadButtons
        End Function

        ''' <summary>
        ''' Looks columns up by name; a name that does not match InitClass makes the lookup return
        ''' Nothing, leaving that column property empty without an error.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = Me.Columns("ID")
            Me.m_dcTaskpadID = Me.Columns("TaskpadID")
            Me.m_dcType = Me.Columns("Type")
            Me.m_dcFontSize = Me.Columns("FontSize")
            Me.m_dcFontName = Me.Columns("FontName")
            Me.m_dcColor = Me.Columns("Color")
            Me.m_dcCaptionCustom = Me.Columns("CaptionCustom")
            Me.m_dcFontOption = Me.Columns("FontOption")
            Me.m_dcImage = Me.Columns("Image")
            Me.m_dcButtonIndex = Me.Columns("ButtonIndex")
            Me.m_dcObjectID = Me.Columns("ObjectID")
            Me.m_dcImageAlignment = Me.Columns("ImageAlignment")
            Me.m_dcFontColor = Me.Columns("FontColor")
            Me.m_dcHQID = Me.Columns("HQID")
            Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
        End Sub

        ''' <summary>
        ''' The order of Columns.Add here sets the position of each value in ItemArray. Only the
        ''' first four columns (ID, TaskpadID, Type, FontSize) refuse DBNull; all the others allow
        ''' it.
        ''' </summary>
        Private Sub InitClass()

            ' ID column:
            Me.m_dcID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            ' With AllowDBNull False, adding a row that leaves ID as DBNull is rejected, so every
            ' caller must supply an ID.
            Me.m_dcID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcID)

            ' TaskpadID column:
            Me.m_dcTaskpadID = New Global.System.Data.DataColumn("TaskpadID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTaskpadID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcTaskpadID)

            ' Type column:
            Me.m_dcType = New Global.System.Data.DataColumn("Type", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcType.AllowDBNull = False
            Me.Columns.Add(Me.m_dcType)

            ' FontSize column:
            Me.m_dcFontSize = New Global.System.Data.DataColumn("FontSize", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcFontSize.AllowDBNull = False
            Me.Columns.Add(Me.m_dcFontSize)

            ' FontName column:
            Me.m_dcFontName = New Global.System.Data.DataColumn("FontName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            ' FontName is the first column that allows DBNull; later columns can be left empty.
            Me.m_dcFontName.AllowDBNull = True
            Me.Columns.Add(Me.m_dcFontName)

            ' Color column:
            Me.m_dcColor = New Global.System.Data.DataColumn("Color", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcColor.AllowDBNull = True
            Me.Columns.Add(Me.m_dcColor)

            ' CaptionCustom column:
            Me.m_dcCaptionCustom = New Global.System.Data.DataColumn("CaptionCustom", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCaptionCustom.AllowDBNull = True
            Me.Columns.Add(Me.m_dcCaptionCustom)

            ' FontOption column:
            Me.m_dcFontOption = New Global.System.Data.DataColumn("FontOption", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcFontOption.AllowDBNull = True
            Me.Columns.Add(Me.m_dcFontOption)

            ' Image column:
            Me.m_dcImage = New Global.System.Data.DataColumn("Image", GetType(System.Byte()), Nothing, Global.System.Data.MappingType.Element)
            ' Image holds raw bytes as a Byte array. LookupDataTableFromTable throws for Byte
            ' arrays, so it cannot filter on this column.
            Me.m_dcImage.AllowDBNull = True
            Me.Columns.Add(Me.m_dcImage)

            ' ButtonIndex column:
            Me.m_dcButtonIndex = New Global.System.Data.DataColumn("ButtonIndex", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcButtonIndex.AllowDBNull = True
            Me.Columns.Add(Me.m_dcButtonIndex)

            ' ObjectID column:
            Me.m_dcObjectID = New Global.System.Data.DataColumn("ObjectID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcObjectID.AllowDBNull = True
            Me.Columns.Add(Me.m_dcObjectID)

            ' ImageAlignment column:
            Me.m_dcImageAlignment = New Global.System.Data.DataColumn("ImageAlignment", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcImageAlignment.AllowDBNull = True
            Me.Columns.Add(Me.m_dcImageAlignment)

            ' FontColor column:
            Me.m_dcFontColor = New Global.System.Data.DataColumn("FontColor", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcFontColor.AllowDBNull = True
            Me.Columns.Add(Me.m_dcFontColor)

            ' HQID column:
            Me.m_dcHQID = New Global.System.Data.DataColumn("HQID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcHQID.AllowDBNull = True
            Me.Columns.Add(Me.m_dcHQID)

            ' DBTimeStamp column:
            Me.m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, Global.System.Data.MappingType.Element)
            ' DBTimeStamp is also a Byte array that allows DBNull, which lets rows added through
            ' AddTaskpadButtonsRow leave it unset.
            Me.m_dcDBTimeStamp.AllowDBNull = True
            Me.Columns.Add(Me.m_dcDBTimeStamp)

        End Sub

        ''' <summary>
        ''' The new row is detached until it is passed to AddTaskpadButtonsRow; until then it does
        ''' not count toward Count.
        ''' </summary>
        Public Function NewTaskpadButtonsRow() As clsDrTaskpadButtons
            Return CType(Me.NewRow, clsDrTaskpadButtons)
        End Function

        ''' <summary>
        ''' Makes NewRow, and rows copied in by ImportRow as in LookupDataTableFromTable, come back
        ''' as clsDrTaskpadButtons, so the CType casts in Item and the event overrides succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New clsDrTaskpadButtons(builder)
        End Function

        ''' <summary>
        ''' The base class uses this type when it builds row arrays, such as the one Select returns,
        ''' so LookupDataTableFromTable can hold the result as clsDrTaskpadButtons().
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(clsDrTaskpadButtons)
        End Function

        ''' <summary>
        ''' The base call comes first so handlers of the untyped RowChanged event run before the
        ''' typed event. TaskpadButtonsRowChangedEvent is the hidden backing field that VB creates
        ''' for the event, and it is Nothing when no handler is attached.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.TaskpadButtonsRowChangedEvent) Is Nothing) Then
                RaiseEvent TaskpadButtonsRowChanged(Me, New clsDtTaskpadButtonsRowChangeEventArgs(CType(e.Row, clsDrTaskpadButtons), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern as OnRowChanged, for changes that are about to happen.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.TaskpadButtonsRowChangingEvent) Is Nothing) Then
                RaiseEvent TaskpadButtonsRowChanging(Me, New clsDtTaskpadButtonsRowChangeEventArgs(CType(e.Row, clsDrTaskpadButtons), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern, raised after a row has been marked deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.TaskpadButtonsRowDeletedEvent) Is Nothing) Then
                RaiseEvent TaskpadButtonsRowDeleted(Me, New clsDtTaskpadButtonsRowChangeEventArgs(CType(e.Row, clsDrTaskpadButtons), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern, raised before a row is marked deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.TaskpadButtonsRowDeletingEvent) Is Nothing) Then
                RaiseEvent TaskpadButtonsRowDeleting(Me, New clsDtTaskpadButtonsRowChangeEventArgs(CType(e.Row, clsDrTaskpadButtons), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the table at once instead of marking it deleted, so the
        ''' removal leaves no Deleted row state behind.
        ''' </summary>
        Public Sub RemoveTaskpadButtonsRow(ByVal row As clsDrTaskpadButtons)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Handler signature shared by all four typed row events; e carries the typed row and the
        ''' change action.
        ''' </summary>
        Public Delegate Sub TaskpadButtonsRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTaskpadButtonsRowChangeEventArgs)

    End Class

End Class
