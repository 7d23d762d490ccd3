Partial Friend NotInheritable Class clsDbNORLELIA_DCCTable

    ''' <summary>
    ''' Typed table for [NORLELIA_DCCTable]. Its columns are the ones returned by
    ''' the SELECT that fills it.
    ''' </summary>
    Partial Friend Class clsDtNORLELIA_DCCTable
        Inherits TypedTableBase(Of clsDrNORLELIA_DCCTable)

        Public Sub New()
            MyBase.New()
            Me.TableName = "NORLELIA_DCCTable"
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrNORLELIA_DCCTable(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrNORLELIA_DCCTable)
        End Function

    End Class

    ''' <summary>
    ''' Typed row of clsDtNORLELIA_DCCTable.
    ''' </summary>
    Partial Friend Class clsDrNORLELIA_DCCTable
        Inherits DataRow

        Private m_dtNORLELIA_DCCTable As clsDtNORLELIA_DCCTable

        ''' <summary>
        ''' Rows are built only through NewRowFromBuilder on clsDtNORLELIA_DCCTable, so
        ''' the cast of Me.Table holds for every row the table creates.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtNORLELIA_DCCTable = CType(Me.Table, clsDtNORLELIA_DCCTable)
        End Sub

    End Class

End Class

''' <summary>
''' The DataSet the clsDbNORLELIA_DCCTable GetDataSet functions fill. Fill adds the
''' [NORLELIA_DCCTable] table with the columns of its SELECT.
''' </summary>
Friend Class clsDsNORLELIA_DCCTable
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "clsDsNORLELIA_DCCTable"
    End Sub

End Class
