' Defines a strongly typed in-memory table for custom buttons, together with its row class and its
' row-change event arguments. The default constructor creates eleven columns in a fixed order, and
' each column is cached in a field. The row class reads and writes its typed properties through
' those cached columns. The fields are refilled from the table's columns by name after
' deserialization and after Clone. Row change and delete notifications from the base table are
' passed on as typed events that carry the typed row.
Option Strict On
Option Explicit On

Imports System.Runtime.Serialization

Partial Friend NotInheritable Class clsDbCustomButtons

    ''' <summary>
    ''' A typed DataTable whose rows are always clsDrCustomButtons, because it overrides
    ''' NewRowFromBuilder and GetRowType.
    ''' </summary>
    Friend Class clsDtCustomButtons
        Inherits TypedTableBase(Of clsDrCustomButtons)

        ''' <summary>
        ''' These column fields are shared with clsDrCustomButtons, which indexes its values through
        ''' them. They stay Nothing until InitClass or InitVars has run.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcNumber As DataColumn
        Private m_dcCaption As DataColumn
        Private m_dcCommand As DataColumn
        Private m_dcDescription As DataColumn
        Private m_dcPicture As DataColumn
        Private m_dcStyle As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcHQID As DataColumn
        Private m_dcMaskColor As DataColumn
        Private m_dcUseMask As DataColumn

        ''' <summary>
        ''' InitClass runs between BeginInit and EndInit, so the table finishes its setup only after
        ''' all columns are added.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "CustomButtons"
            Me.BeginInit()
            InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from an untyped table, and no columns are created here.
        ''' table.DataSet is read, so the table passed in must belong to a DataSet. Case
        ''' sensitivity, locale and namespace are copied only where they differ from the DataSet's
        ''' own values.
        ''' </summary>
        Friend Sub New(table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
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

        ''' <summary>
        ''' The base constructor restores the columns from serialized data. InitVars then points the
        ''' cached fields at those restored columns.
        ''' </summary>
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub

        Public ReadOnly Property IDColumn As DataColumn
            Get
                Return m_dcID
            End Get
        End Property

        Public ReadOnly Property NumberColumn As DataColumn
            Get
                Return m_dcNumber
            End Get
        End Property

        Public ReadOnly Property CaptionColumn As DataColumn
            Get
                Return m_dcCaption
            End Get
        End Property

        Public ReadOnly Property CommandColumn As DataColumn
            Get
                Return m_dcCommand
            End Get
        End Property

        Public ReadOnly Property DescriptionColumn As DataColumn
            Get
                Return m_dcDescription
            End Get
        End Property

        Public ReadOnly Property PictureColumn As DataColumn
            Get
                Return m_dcPicture
            End Get
        End Property

        Public ReadOnly Property StyleColumn As DataColumn
            Get
                Return m_dcStyle
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn As DataColumn
            Get
                Return m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property HQIDColumn As DataColumn
            Get
                Return m_dcHQID
            End Get
        End Property

        Public ReadOnly Property MaskColorColumn As DataColumn
            Get
                Return m_dcMaskColor
            End Get
        End Property

        Public ReadOnly Property UseMaskColumn As DataColumn
            Get
                Return m_dcUseMask
            End Get
        End Property

        ''' <summary>
        ''' Rows.Count also counts rows marked Deleted that have not yet been removed by
        ''' AcceptChanges.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' An index outside 0 to Count-1 makes the Rows collection throw.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As clsDrCustomButtons
            Get
                Return CType(Me.Rows(index), clsDrCustomButtons)
            End Get
        End Property

        Public Event CustomButtonsRowChanging As CustomButtonsRowChangeEventHandler

        Public Event CustomButtonsRowChanged As CustomButtonsRowChangeEventHandler

        Public Event CustomButtonsRowDeleting As CustomButtonsRowChangeEventHandler

        Public Event CustomButtonsRowDeleted As CustomButtonsRowChangeEventHandler

        Public Overloads Sub AddCustomButtonsRow(row As clsDrCustomButtons)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The array order must match the column order in InitClass. DBTimeStamp is the eighth
        ''' entry and is passed as Nothing, so ItemArray gives it the column default, which is
        ''' DBNull. For example, (1, 2, "Go", "cmd", "d", Nothing, 0, 7, 0, False) fills ID=1
        ''' through UseMask=False.
        ''' </summary>
        Public Overloads Function AddCustomButtonsRow(ID As Integer, Number As Integer, Caption As String, Command As String, Description As String, Picture() As Byte, Style As Integer, HQID As Integer, MaskColor As Integer, UseMask As Boolean) As clsDrCustomButtons
            Dim rowclsDrCustomButtons As clsDrCustomButtons = CType(Me.NewRow(), clsDrCustomButtons)
            Dim columnValuesArray() As Object = New Object() {ID, Number, Caption, Command, Description, Picture, Style, Nothing, HQID, MaskColor, UseMask}
            rowclsDrCustomButtons.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrCustomButtons)
            Return rowclsDrCustomButtons
        End Function

        ''' <summary>
        ''' The base Clone builds the copy through CreateInstance and then adds the columns.
        ''' InitVars must follow, or the clone's column fields stay Nothing and every typed row
        ''' access fails.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtCustomButtons = CType(MyBase.Clone(), clsDtCustomButtons)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtCustomButtons()
        End Function

        ''' <summary>
        ''' Each column is looked up by name. A column missing from the table leaves its field
        ''' Nothing.
        ''' </summary>
        Friend Sub InitVars()
            m_dcID = MyBase.Columns("ID")
            m_dcNumber = MyBase.Columns("Number")
            m_dcCaption = MyBase.Columns("Caption")
            m_dcCommand = MyBase.Columns("Command")
            m_dcDescription = MyBase.Columns("Description")
            m_dcPicture = MyBase.Columns("Picture")
            m_dcStyle = MyBase.Columns("Style")
            m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            m_dcHQID = MyBase.Columns("HQID")
            m_dcMaskColor = MyBase.Columns("MaskColor")
            m_dcUseMask = MyBase.Columns("UseMask")
        End Sub

        ''' <summary>
        ''' The order of Columns.Add sets the ItemArray positions used by AddCustomButtonsRow. Only
        ''' Picture and DBTimeStamp allow DBNull. None of the columns has a default value.
        ''' </summary>
        Private Sub InitClass()
            m_dcID = New DataColumn("ID", GetType(Integer), Nothing, MappingType.Element)
            m_dcID.AllowDBNull = False
            MyBase.Columns.Add(m_dcID)
            m_dcNumber = New DataColumn("Number", GetType(Integer), Nothing, MappingType.Element)
            m_dcNumber.AllowDBNull = False
            MyBase.Columns.Add(m_dcNumber)
            m_dcCaption = New DataColumn("Caption", GetType(String), Nothing, MappingType.Element)
            m_dcCaption.AllowDBNull = False
            MyBase.Columns.Add(m_dcCaption)
            m_dcCommand = New DataColumn("Command", GetType(String), Nothing, MappingType.Element)
            m_dcCommand.AllowDBNull = False
            MyBase.Columns.Add(m_dcCommand)
            m_dcDescription = New DataColumn("Description", GetType(String), Nothing, MappingType.Element)
            m_dcDescription.AllowDBNull = False
            MyBase.Columns.Add(m_dcDescription)
            m_dcPicture = New DataColumn("Picture", GetType(Byte()), Nothing, MappingType.Element)
            m_dcPicture.AllowDBNull = True
            MyBase.Columns.Add(m_dcPicture)
            m_dcStyle = New DataColumn("Style", GetType(Integer), Nothing, MappingType.Element)
            m_dcStyle.AllowDBNull = False
            MyBase.Columns.Add(m_dcStyle)
            m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, MappingType.Element)
            m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(m_dcDBTimeStamp)
            m_dcHQID = New DataColumn("HQID", GetType(Integer), Nothing, MappingType.Element)
            m_dcHQID.AllowDBNull = False
            MyBase.Columns.Add(m_dcHQID)
            m_dcMaskColor = New DataColumn("MaskColor", GetType(Integer), Nothing, MappingType.Element)
            m_dcMaskColor.AllowDBNull = False
            MyBase.Columns.Add(m_dcMaskColor)
            m_dcUseMask = New DataColumn("UseMask", GetType(Boolean), Nothing, MappingType.Element)
            m_dcUseMask.AllowDBNull = False
            MyBase.Columns.Add(m_dcUseMask)
        End Sub

        ''' <summary>
        ''' The new row is detached. Until it is added, its non-nullable columns hold DBNull, and
        ''' their typed getters throw.
        ''' </summary>
        Public Function NewCustomButtonsRow() As clsDrCustomButtons
            Return CType(Me.NewRow(), clsDrCustomButtons)
        End Function

        ''' <summary>
        ''' DataTable.NewRow calls this, which is why every row the table creates can be cast to
        ''' clsDrCustomButtons.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New clsDrCustomButtons(builder)
        End Function

        ''' <summary>
        ''' The base table uses this type when it allocates row arrays, so Select returns an array
        ''' that can be cast to clsDrCustomButtons().
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrCustomButtons)
        End Function

        ''' <summary>
        ''' The base handler runs first. The typed event is raised only when at least one handler is
        ''' attached; CustomButtonsRowChangedEvent is the event's backing delegate field.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.CustomButtonsRowChangedEvent) Is Nothing) Then
                RaiseEvent CustomButtonsRowChanged(Me, New clsDtCustomButtonsRowChangeEventArgs(CType(e.Row, clsDrCustomButtons), e.Action))
            End If

        End Sub

        ''' <summary>
        ''' Raised before a change is committed. An exception thrown by a handler here stops the
        ''' change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.CustomButtonsRowChangingEvent) Is Nothing) Then
                RaiseEvent CustomButtonsRowChanging(Me, New clsDtCustomButtonsRowChangeEventArgs(CType(e.Row, clsDrCustomButtons), e.Action))
            End If

        End Sub

        ''' <summary>
        ''' Raised after deletion. The row is then in the Deleted state, and its current values can
        ''' no longer be read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.CustomButtonsRowDeletedEvent) Is Nothing) Then
                RaiseEvent CustomButtonsRowDeleted(Me, New clsDtCustomButtonsRowChangeEventArgs(CType(e.Row, clsDrCustomButtons), e.Action))
            End If

        End Sub

        ''' <summary>
        ''' Raised before deletion, while the row's values can still be read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.CustomButtonsRowDeletingEvent) Is Nothing) Then
                RaiseEvent CustomButtonsRowDeleting(Me, New clsDtCustomButtonsRowChangeEventArgs(CType(e.Row, clsDrCustomButtons), e.Action))
            End If

        End Sub

        ''' <summary>
        ''' Rows.Remove detaches the row at once, instead of marking it Deleted as row.Delete would.
        ''' </summary>
        Public Sub RemoveCustomButtonsRow(row As clsDrCustomButtons)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub CustomButtonsRowChangeEventHandler(sender As Object, e As clsDtCustomButtonsRowChangeEventArgs)

    End Class

    ''' <summary>
    ''' A typed DataRow that exposes one property for each column of clsDtCustomButtons.
    ''' </summary>
    Friend Class clsDrCustomButtons
        Inherits DataRow

        ''' <summary>
        ''' This is the table the row was built for. Its cached columns serve as the keys for every
        ''' property.
        ''' </summary>
        Private m_dtCustomButtons As clsDtCustomButtons


        ''' <summary>
        ''' Me.Table is already set by the builder, so the cast succeeds whenever the row comes from
        ''' clsDtCustomButtons.NewRow.
        ''' </summary>
        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
            m_dtCustomButtons = CType(Me.Table, clsDtCustomButtons)
        End Sub

        ''' <summary>
        ''' These columns do not allow DBNull in the table, but a new row holds DBNull until it is
        ''' assigned. Reading then makes CType throw InvalidCastException, with no
        ''' StrongTypingException wrapper.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(m_dtCustomButtons.IDColumn), Integer)
            End Get
            Set(value As Integer)
                Me(m_dtCustomButtons.IDColumn) = value
            End Set
        End Property

        Public Property Number() As Integer
            Get
                Return CType(Me(m_dtCustomButtons.NumberColumn), Integer)
            End Get
            Set(value As Integer)
                Me(m_dtCustomButtons.NumberColumn) = value
            End Set
        End Property

        Public Property Caption() As String
            Get
                Return CType(Me(m_dtCustomButtons.CaptionColumn), String)
            End Get
            Set(value As String)
                Me(m_dtCustomButtons.CaptionColumn) = value
            End Set
        End Property

        Public Property Command() As String
            Get
                Return CType(Me(m_dtCustomButtons.CommandColumn), String)
            End Get
            Set(value As String)
                Me(m_dtCustomButtons.CommandColumn) = value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return CType(Me(m_dtCustomButtons.DescriptionColumn), String)
            End Get
            Set(value As String)
                Me(m_dtCustomButtons.DescriptionColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' When the column holds DBNull, the cast fails and is rethrown as StrongTypingException.
        ''' Call IsPictureNull before reading.
        ''' </summary>
        Public Property Picture() As Byte()
            Get
                Try
                    Return CType(Me(m_dtCustomButtons.PictureColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Picture' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Byte())
                Me(m_dtCustomButtons.PictureColumn) = value
            End Set
        End Property

        Public Function IsPictureNull() As Boolean
            Return Me.IsNull(m_dtCustomButtons.PictureColumn)
        End Function

        ''' <summary>
        ''' This is the only way to clear the value, because the setter takes a Byte array.
        ''' </summary>
        Public Sub SetPictureNull()
            Me(m_dtCustomButtons.PictureColumn) = System.Convert.DBNull
        End Sub

        Public Property Style() As Integer
            Get
                Return CType(Me(m_dtCustomButtons.StyleColumn), Integer)
            End Get
            Set(value As Integer)
                Me(m_dtCustomButtons.StyleColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same DBNull handling as Picture. AddCustomButtonsRow always leaves this column
        ''' DBNull.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(m_dtCustomButtons.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Byte())
                Me(m_dtCustomButtons.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(m_dtCustomButtons.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(m_dtCustomButtons.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property HQID() As Integer
            Get
                Return CType(Me(m_dtCustomButtons.HQIDColumn), Integer)
            End Get
            Set(value As Integer)
                Me(m_dtCustomButtons.HQIDColumn) = value
            End Set
        End Property

        Public Property MaskColor() As Integer
            Get
                Return CType(Me(m_dtCustomButtons.MaskColorColumn), Integer)
            End Get
            Set(value As Integer)
                Me(m_dtCustomButtons.MaskColorColumn) = value
            End Set
        End Property

        Public Property UseMask() As Boolean
            Get
                Return CType(Me(m_dtCustomButtons.UseMaskColumn), Boolean)
            End Get
            Set(value As Boolean)
                Me(m_dtCustomButtons.UseMaskColumn) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Event data for the four typed row events. It holds the affected row and the DataRowAction
    ''' from the base event.
    ''' </summary>
    Friend Class clsDtCustomButtonsRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrCustomButtons
        Private eventAction As DataRowAction

        ''' <summary>
        ''' The row and action are fixed at construction, and handlers can only read them.
        ''' </summary>
        Public Sub New(row As clsDrCustomButtons, action As DataRowAction)
            eventRow = row
            eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrCustomButtons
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

End Class
