' Defines the typed row for the user field table and the event arguments that pair such a row with
' a DataRowAction. Every row property reads and writes its cell through a column object held by
' the owning typed table in m_dtDORREZO_UserField, converting with CInt, CStr or CShort.
' ListValues is the only column with null handling: a test, a setter to DBNull and a clearer
' exception on reading a null cell.
Imports System
Imports System.Data

Partial Friend NotInheritable Class clsDbDORREZO_UserField

  '''<summary>
  '''Row event argument class
  '''</summary>
  Friend Class clsDtDORREZO_UserFieldRowChangeEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' The row the event concerns; set only by the constructor and exposed read-only, so the
    ''' pairing of row and action cannot change after creation.
    ''' </summary>
    Private eventRow As clsDrDORREZO_UserField
    Private eventAction As DataRowAction

    Public Sub New(row As clsDrDORREZO_UserField, action As DataRowAction)
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    Public ReadOnly Property Row As clsDrDORREZO_UserField
      Get
        Return Me.eventRow
      End Get
    End Property

    Public ReadOnly Property Action As DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Friend Class clsDrDORREZO_UserField
    Inherits DataRow

    ''' <summary>
    ''' Owning typed table that supplies each column object used below; it must be set before any
    ''' property or null helper is used, or every column lookup fails with a null reference.
    ''' </summary>
    Private m_dtDORREZO_UserField As clsDtDORREZO_UserField

    Public Property Number() As Integer
      Get
        ' CInt on a DBNull cell throws InvalidCastException; unlike ListValues, this getter and
        ' the other non-list getters let it escape unwrapped.
        Return CInt(Me(Me.m_dtDORREZO_UserField.NumberColumn))
      End Get
      Set(value As Integer)
        Me(Me.m_dtDORREZO_UserField.NumberColumn) = value
      End Set
    End Property

    Public Property Name() As String
      Get
        Return CStr(Me(Me.m_dtDORREZO_UserField.NameColumn))
      End Get
      Set(value As String)
        Me(Me.m_dtDORREZO_UserField.NameColumn) = value
      End Set
    End Property

    Public Property FType() As Int16
      Get
        ' CShort narrows the stored value to Int16, so a cell holding a number outside -32768 to
        ' 32767 raises an overflow here.
        Return CShort(Me(Me.m_dtDORREZO_UserField.FTypeColumn))
      End Get
      Set(value As Int16)
        Me(Me.m_dtDORREZO_UserField.FTypeColumn) = value
      End Set
    End Property

    Public Property Length() As Integer
      Get
        Return CInt(Me(Me.m_dtDORREZO_UserField.LengthColumn))
      End Get
      Set(value As Integer)
        Me(Me.m_dtDORREZO_UserField.LengthColumn) = value
      End Set
    End Property

    Public Property Format() As String
      Get
        Return CStr(Me(Me.m_dtDORREZO_UserField.FormatColumn))
      End Get
      Set(value As String)
        Me(Me.m_dtDORREZO_UserField.FormatColumn) = value
      End Set
    End Property

    Public Property Format1() As Integer
      Get
        Return CInt(Me(Me.m_dtDORREZO_UserField.Format1Column))
      End Get
      Set(value As Integer)
        Me(Me.m_dtDORREZO_UserField.Format1Column) = value
      End Set
    End Property

    Public Property Format2() As Integer
      Get
        Return CInt(Me(Me.m_dtDORREZO_UserField.Format2Column))
      End Get
      Set(value As Integer)
        Me(Me.m_dtDORREZO_UserField.Format2Column) = value
      End Set
    End Property

    Public Property ListValues() As String
      Get
        ' A DBNull cell makes CStr throw InvalidCastException, which is rethrown as
        ' StrongTypingException with the original kept as the inner exception.
        Try
          Return CStr(Me(Me.m_dtDORREZO_UserField.ListValuesColumn))
        Catch e As InvalidCastException
          Throw New StrongTypingException("The value for column 'ListValues' in table 'dtDataTable' is DBNull.", e)
        End Try
      End Get
      Set(value As String)
        Me(Me.m_dtDORREZO_UserField.ListValuesColumn) = value
      End Set
    End Property

    ''' <summary>
    ''' Call this before reading ListValues to avoid the exception on a null cell.
    ''' </summary>
    Public Function IsListValuesNull() As Boolean
      Return Me.IsNull(Me.m_dtDORREZO_UserField.ListValuesColumn)
    End Function

    Public Sub SetListValuesNull()
      ' Convert.DBNull is DBNull.Value, so IsListValuesNull returns True afterwards and the
      ' ListValues getter throws.
      Me(Me.m_dtDORREZO_UserField.ListValuesColumn) = Convert.DBNull
    End Sub

  End Class

End Class
