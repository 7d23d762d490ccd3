' Stores and reads a timestamp byte array in a typed data row, and defines the event data for row
' changes. The row's accessors reach the DBTimeStamp column through the field that refers to the
' row's own table. The event arguments pair a row with the action that was applied to it.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Xml.Serialization
Imports System.Text
Imports System


Partial Friend NotInheritable Class clsDbTenderDenominations
    Partial Friend Class clsDrTenderDenominations
        Inherits DataRow
		
        ''' <summary>
        ''' Table whose column objects the accessors use to index this row, so every accessor
        ''' depends on it referring to the row's own table.
        ''' </summary>
        Private m_dtTenderDenominations As clsDtTenderDenominations
		
        Public Property DBTimeStamp() As Byte()
            Get
                Try 
                    ' A DBNull cell fails the cast to Byte(), so callers should check
                    ' IsDBTimeStampNull before reading.
                    Return CType(Me(Me.m_dtTenderDenominations.DBTimeStampColumn),Byte())
                Catch e As InvalidCastException
                    ' The InvalidCastException is wrapped as the data layer's
                    ' StrongTypingException and kept as the inner exception.
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtTenderDenominations.DBTimeStampColumn) = value
            End Set
        End Property
		
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtTenderDenominations.DBTimeStampColumn)
        End Function
		
        Public Sub SetDBTimeStampNull()
            ' Stores the database null marker, after which IsDBTimeStampNull returns True and the
            ' getter throws.
            Me(Me.m_dtTenderDenominations.DBTimeStampColumn) = System.Convert.DBNull
        End Sub
    End Class
    '''<summary>
    '''Event Row Change Class
    '''</summary>
    Friend Class clsDtTenderDenominationsRowChangeEventArgs
        Inherits System.EventArgs

        ''' <summary>
        ''' Both fields are set only in the constructor, so the arguments cannot change after the
        ''' event is raised.
        ''' </summary>
        Private eventRow As clsDrTenderDenominations
        Private eventAction As System.Data.DataRowAction

        Public Sub New(ByVal row As clsDrTenderDenominations, ByVal action As System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrTenderDenominations
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
