Partial Friend NotInheritable Class clsDbTaskpadButtons

    Partial Friend Class clsDrTaskpadButtons
        Inherits Global.System.Data.DataRow

        Private m_dtTaskpadButtons As clsDtTaskpadButtons

        Public Property FontColor() As String
            Get
                Try
                    Return CType(Me(Me.m_dtTaskpadButtons.FontColorColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FontColor' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTaskpadButtons.FontColorColumn) = value
            End Set
        End Property

        Public Function IsFontColorNull() As Boolean
            Return Me.IsNull(Me.m_dtTaskpadButtons.FontColorColumn)
        End Function

        Public Sub SetFontColorNull()
            Me(Me.m_dtTaskpadButtons.FontColorColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property HQID() As Integer
            Get
                Try
                    Return CType(Me(Me.m_dtTaskpadButtons.HQIDColumn), Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'HQID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTaskpadButtons.HQIDColumn) = value
            End Set
        End Property

        Public Function IsHQIDNull() As Boolean
            Return Me.IsNull(Me.m_dtTaskpadButtons.HQIDColumn)
        End Function

        Public Sub SetHQIDNull()
            Me(Me.m_dtTaskpadButtons.HQIDColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtTaskpadButtons.DBTimeStampColumn), Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtTaskpadButtons.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtTaskpadButtons.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtTaskpadButtons.DBTimeStampColumn) = Global.System.Convert.DBNull
        End Sub
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtTaskpadButtonsRowChangeEventArgs
        Inherits Global.System.EventArgs

        Private eventRow As clsDrTaskpadButtons
        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As clsDrTaskpadButtons, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrTaskpadButtons
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
