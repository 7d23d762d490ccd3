Partial Friend NotInheritable Class clsDbNORLELIA_Settings

    ''' <summary>
    ''' Typed table for [NORLELIA_Settings]. Its columns are the ones returned by
    ''' the SELECT that fills it.
    ''' </summary>
    Partial Friend Class clsDtNORLELIA_Settings
        Inherits TypedTableBase(Of clsDrNORLELIA_Settings)

        Public Sub New()
            MyBase.New()
            Me.TableName = "NORLELIA_Settings"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrNORLELIA_Settings(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrNORLELIA_Settings)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtNORLELIA_Settings.
    ''' </summary>
    Partial Friend Class clsDrNORLELIA_Settings
        Inherits DataRow

        Private m_dtNORLELIA_Settings As clsDtNORLELIA_Settings

        ''' <summary>
        ''' Rows are built only through NewRowFromBuilder on clsDtNORLELIA_Settings, so
        ''' the cast of Me.Table holds for every row the table creates.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtNORLELIA_Settings = CType(Me.Table, clsDtNORLELIA_Settings)
        End Sub

    End Class

End Class

''' <summary>
''' The DataSet the clsDbNORLELIA_Settings GetDataSet functions fill. Fill adds the
''' [NORLELIA_Settings] table with the columns of its SELECT.
''' </summary>
Friend Class clsDsNORLELIA_Settings
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "clsDsNORLELIA_Settings"
    End Sub

End Class
