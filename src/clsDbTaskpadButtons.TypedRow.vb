Partial Friend NotInheritable Class clsDbTaskpadButtons

    Partial Friend Class clsDrTaskpadButtons
        Inherits Global.System.Data.DataRow

        ' Expose the table field properties as code elements:
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            ' The base constructor must run first, because Table is only available once the
            ' DataRowBuilder has tied the row to its table. Every accessor below then reaches its
            ' column through this stored table reference rather than by looking up a column name.
            MyBase.New(rb)
            ' Rows are built through clsDtTaskpadButtons.NewRowFromBuilder, so Table is of that
            ' type and the cast holds.
            Me.m_dtTaskpadButtons = CType(Me.Table, clsDtTaskpadButtons)
        End Sub

        ' Properties to get and set the field values:

        Public Property ID() As Integer
            Get
                ' ID does not allow DBNull, yet a new row starts with DBNull here. Reading it
                ' before it is set throws InvalidCastException.
                Return CType(Me(Me.m_dtTaskpadButtons.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                ' The setter writes through the DataRow indexer with a DataColumn key. That raises
                ' the table's ColumnChanging and ColumnChanged events and can change the row's
                ' RowState. The setter itself checks no range.
                Me(Me.m_dtTaskpadButtons.IDColumn) = value
            End Set
        End Property

        Public Property TaskpadID() As Integer
            Get
                ' TaskpadID, Type and FontSize follow the same rule: set them before reading.
                Return CType(Me(Me.m_dtTaskpadButtons.TaskpadIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTaskpadButtons.TaskpadIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Callers that catch StrongTypingException to spot missing values will not catch failures
        ''' from ID, TaskpadID, Type or FontSize. Those getters have no Try block, so the raw
        ''' InvalidCastException escapes.
        ''' </summary>
        Public Property Type() As Integer
            Get
                Return CType(Me(Me.m_dtTaskpadButtons.TypeColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                ' Any Integer is stored as given. Nothing here limits Type to a set of values, so
                ' any checking lies with the callers.
                Me(Me.m_dtTaskpadButtons.TypeColumn) = value
            End Set
        End Property

        Public Property FontSize() As Integer
            Get
                ' FontSize is read and written as an Integer, so fractional sizes cannot pass
                ' through this property.
                Return CType(Me(Me.m_dtTaskpadButtons.FontSizeColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTaskpadButtons.FontSizeColumn) = value
            End Set
        End Property

        Public Property FontName() As String
            Get
                ' Only the cast sits inside the Try. The original InvalidCastException is kept as
                ' the inner exception, so it still shows where the cast failed.
                Try
                    ' DBNull cannot be cast to String, so the InvalidCastException is turned into
                    ' a StrongTypingException. Call IsFontNameNull first when the value may be
                    ' absent.
                    Return CType(Me(Me.m_dtTaskpadButtons.FontNameColumn), String)
                Catch ex_Cast As Global.System.InvalidCastException
                    ' All the nullable columns throw the same exception type, so the column name
                    ' in the message is what tells one failure from another.
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FontName' in table 'dtDataTable' is DBNull.", ex_Cast)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTaskpadButtons.FontNameColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Take a row whose FontName holds DBNull: IsFontNameNull returns True and FontName throws.
        ''' After FontName = "Arial", IsFontNameNull returns False and the getter returns "Arial".
        ''' </summary>
        Public Function IsFontNameNull() As Boolean
            Return Me.IsNull(Me.m_dtTaskpadButtons.FontNameColumn)
        End Function

        Public Sub SetFontNameNull()
            ' Stores DBNull. The getter then throws until a value is set again.
            Me(Me.m_dtTaskpadButtons.FontNameColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Color is held as text. Turning it into a drawing colour, and handling text that does not
        ''' parse, is left to the code that reads it.
        ''' </summary>
        Public Property Color() As String
            Get
                Try
                    Return CType(Me(Me.m_dtTaskpadButtons.ColorColumn), String)
                Catch ex_Cast As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Color' in table 'dtDataTable' is DBNull.", ex_Cast)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTaskpadButtons.ColorColumn) = value
            End Set
        End Property

        Public Function IsColorNull() As Boolean
            Return Me.IsNull(Me.m_dtTaskpadButtons.ColorColumn)
        End Function

        Public Sub SetColorNull()
            ' Convert.DBNull is the same object as DBNull.Value, so IsColorNull returns True
            ' straight after this call.
            Me(Me.m_dtTaskpadButtons.ColorColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property CaptionCustom() As String
            Get
                Try
                    ' An empty caption is a real value and is distinct from DBNull. For ""
                    ' IsCaptionCustomNull returns False, and this getter returns the empty string
                    ' without throwing.
                    Return CType(Me(Me.m_dtTaskpadButtons.CaptionCustomColumn), String)
                Catch ex_Cast As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CaptionCustom' in table 'dtDataTable' is DBNull.", ex_Cast)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTaskpadButtons.CaptionCustomColumn) = value
            End Set
        End Property

        Public Function IsCaptionCustomNull() As Boolean
            Return Me.IsNull(Me.m_dtTaskpadButtons.CaptionCustomColumn)
        End Function

        Public Sub SetCaptionCustomNull()
            Me(Me.m_dtTaskpadButtons.CaptionCustomColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' FontOption can be DBNull, so a stored 0 is kept apart from no setting at all. A row
        ''' holding 0 reads back 0, and IsFontOptionNull returns False for it.
        ''' </summary>
        Public Property FontOption() As Integer
            Get
                Try
                    ' A DBNull FontOption throws here rather than returning 0, so check
                    ' IsFontOptionNull first.
                    Return CType(Me(Me.m_dtTaskpadButtons.FontOptionColumn), Integer)
                Catch ex_Cast As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FontOption' in table 'dtDataTable' is DBNull.", ex_Cast)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTaskpadButtons.FontOptionColumn) = value
            End Set
        End Property

        Public Function IsFontOptionNull() As Boolean
            Return Me.IsNull(Me.m_dtTaskpadButtons.FontOptionColumn)
        End Function

        Public Sub SetFontOptionNull()
            Me(Me.m_dtTaskpadButtons.FontOptionColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Image() As Byte()
            Get
                Try
                    ' An absent image is stored as DBNull, and reading it throws. Test IsImageNull
                    ' before reading.
                    Return CType(Me(Me.m_dtTaskpadButtons.ImageColumn), Byte())
                Catch ex_Cast As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Image' in table 'dtDataTable' is DBNull.", ex_Cast)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtTaskpadButtons.ImageColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' IsImageNull tests only for DBNull. A zero-length array stored in Image counts as
        ''' present, so this returns False and the getter returns the empty array.
        ''' </summary>
        Public Function IsImageNull() As Boolean
            Return Me.IsNull(Me.m_dtTaskpadButtons.ImageColumn)
        End Function

        Public Sub SetImageNull()
            Me(Me.m_dtTaskpadButtons.ImageColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property ButtonIndex() As Integer
            Get
                Try
                    ' This column allows DBNull, so check IsButtonIndexNull before reading.
                    Return CType(Me(Me.m_dtTaskpadButtons.ButtonIndexColumn), Integer)
                Catch ex_Cast As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ButtonIndex' in table 'dtDataTable' is DBNull.", ex_Cast)
                End Try
            End Get
            Set(ByVal value As Integer)
                ' Any Integer is accepted, negatives included. No check against the ButtonIndex
                ' values of other rows is made here.
                Me(Me.m_dtTaskpadButtons.ButtonIndexColumn) = value
            End Set
        End Property

        Public Function IsButtonIndexNull() As Boolean
            Return Me.IsNull(Me.m_dtTaskpadButtons.ButtonIndexColumn)
        End Function

        Public Sub SetButtonIndexNull()
            Me(Me.m_dtTaskpadButtons.ButtonIndexColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property ObjectID() As String
            Get
                Try
                    ' ObjectID is read back as text, so an identifier with leading zeros or
                    ' letters comes back exactly as it was assigned.
                    Return CType(Me(Me.m_dtTaskpadButtons.ObjectIDColumn), String)
                Catch ex_Cast As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ObjectID' in table 'dtDataTable' is DBNull.", ex_Cast)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTaskpadButtons.ObjectIDColumn) = value
            End Set
        End Property

        Public Function IsObjectIDNull() As Boolean
            Return Me.IsNull(Me.m_dtTaskpadButtons.ObjectIDColumn)
        End Function

        Public Sub SetObjectIDNull()
            Me(Me.m_dtTaskpadButtons.ObjectIDColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' ImageAlignment, like Type, is a bare Integer. The setter does not check it against any
        ''' set of alignment values.
        ''' </summary>
        Public Property ImageAlignment() As Integer
            Get
                Try
                    Return CType(Me(Me.m_dtTaskpadButtons.ImageAlignmentColumn), Integer)
                Catch ex_Cast As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ImageAlignment' in table 'dtDataTable' is DBNull.", ex_Cast)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTaskpadButtons.ImageAlignmentColumn) = value
            End Set
        End Property

        Public Function IsImageAlignmentNull() As Boolean
            Return Me.IsNull(Me.m_dtTaskpadButtons.ImageAlignmentColumn)
        End Function

        ''' <summary>
        ''' Each Set…Null helper writes DBNull through the same indexer that the property setters
        ''' use, so the same column change events fire for a clear as for an ordinary assignment.
        ''' </summary>
        Public Sub SetImageAlignmentNull()
            Me(Me.m_dtTaskpadButtons.ImageAlignmentColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

End Class
