' Typed in-memory table for NetDisplayChannel rows, with one column accessor each for ID, Name,
' ShowCurrentItem, LastUpdated and DBTimeStamp.
Partial Friend NotInheritable Class clsDbNetDisplayChannel
  Partial Friend Class clsDtNetDisplayChannel
    Inherits TypedTableBase(Of clsDbNetDisplayChannel.clsDrNetDisplayChannel)

    Public Sub New()
      MyBase.New()

      Me.TableName = "NetDisplayChannel"
      Me.BeginInit()
      ' Column setup runs between BeginInit and EndInit, after the table name is set.
      Me.InitClass()
      Me.EndInit()


    End Sub
    Friend Sub New(ByVal table As DataTable)
      MyBase.New()
            Me.TableName = table.TableName
      ' Settings are copied only where the source table differs from its DataSet. Because
      ' table.DataSet is read, the passed table must belong to a DataSet.
      If Not table.CaseSensitive = table.DataSet.CaseSensitive Then Me.CaseSensitive = table.CaseSensitive
      If Not table.Locale.ToString = table.DataSet.Locale.ToString Then Me.Locale = table.Locale
      If Not table.Namespace = table.DataSet.Namespace Then Me.Namespace = table.Namespace
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity


    End Sub
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)

      ' Runs after the base constructor has restored the table from the serialized data.
      InitVars()


    End Sub
    ''' <summary>
    ''' Returns the column held in m_dcID. The other column properties follow the same pattern with
    ''' their own fields.
    ''' </summary>
    Public ReadOnly Property IDColumn() As DataColumn
      Get
        Return Me.m_dcID
      End Get

    End Property
    Public ReadOnly Property NameColumn() As DataColumn
      Get
        Return Me.m_dcName
      End Get

    End Property
    Public ReadOnly Property ShowCurrentItemColumn() As DataColumn
      Get
        Return Me.m_dcShowCurrentItem
      End Get

    End Property
    Public ReadOnly Property LastUpdatedColumn() As DataColumn
      Get
        Return Me.m_dcLastUpdated
      End Get

    End Property
    Public ReadOnly Property DBTimeStampColumn() As DataColumn
      Get
        Return Me.m_dcDBTimeStamp
      End Get

    End Property
    Public ReadOnly Property Count() As Integer
      Get
        ' Reports the current number of rows in Rows.
        Return Me.Rows.Count
      End Get

    End Property






  End Class
End Class
