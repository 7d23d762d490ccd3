' Defines a strongly typed DataTable with five columns, its typed row class, a row-change event
' argument type, and a shared filter over such tables. A new table builds its columns in
' InitClass. A deserialized or cloned table instead rebinds its column fields by name in InitVars.
' The row class reads and writes every value through those column fields, so they must be set
' before any row is touched. Base DataTable row events are re-raised as typed events carrying the
' typed row and its action. LookupDataTableFromTable turns SqlParameter name/value pairs into a
' DataTable.Select filter joined with AND, and imports each matching row into a fresh table.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_ProvencoTrans
    Friend Class clsDtNORLELIA_ProvencoTrans
        Inherits TypedTableBase(Of clsDrNORLELIA_ProvencoTrans)

        ''' <summary>
        ''' The five column fields are filled by InitClass for a new table or by InitVars after
        ''' deserialization or Clone; until one of them runs they are Nothing and every typed row
        ''' accessor fails.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcProvencoTransNo As DataColumn
        Private m_dcRMSTransactionNo As DataColumn
        Private m_dcRctData As DataColumn
        Private m_dcProFlag As DataColumn

        ''' <summary>
        ''' BeginInit/EndInit bracket InitClass so the columns are added as one initialization step.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "NORLELIA_ProvencoTrans"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, not columns; CaseSensitive, Locale and Namespace are
        ''' taken only where they differ from the source's DataSet, and since table.DataSet is
        ''' dereferenced the source table must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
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
        ''' The base constructor restores the columns from the serialized data; InitVars then points
        ''' the column fields at those restored columns by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property ProvencoTransNoColumn() As DataColumn
            Get
                Return Me.m_dcProvencoTransNo
            End Get
        End Property

        Public ReadOnly Property RMSTransactionNoColumn() As DataColumn
            Get
                Return Me.m_dcRMSTransactionNo
            End Get
        End Property

        Public ReadOnly Property RctDataColumn() As DataColumn
            Get
                Return Me.m_dcRctData
            End Get
        End Property

        Public ReadOnly Property ProFlagColumn() As DataColumn
            Get
                Return Me.m_dcProFlag
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast succeeds because NewRowFromBuilder makes every row of this table a
        ''' clsDrNORLELIA_ProvencoTrans; an out-of-range index throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrNORLELIA_ProvencoTrans
            Get
                Return CType(Me.Rows(index), clsDrNORLELIA_ProvencoTrans)
            End Get
        End Property

        ''' <summary>
        ''' The four typed events are raised only from the OnRow... overrides below, each after the
        ''' base handler has run.
        ''' </summary>
        Public Event NORLELIA_ProvencoTransRowChanging As NORLELIA_ProvencoTransRowChangeEventHandler

        Public Event NORLELIA_ProvencoTransRowChanged As NORLELIA_ProvencoTransRowChangeEventHandler

        Public Event NORLELIA_ProvencoTransRowDeleting As NORLELIA_ProvencoTransRowChangeEventHandler

        Public Event NORLELIA_ProvencoTransRowDeleted As NORLELIA_ProvencoTransRowChangeEventHandler

        Public Overloads Sub AddNORLELIA_ProvencoTransRow(ByVal row As clsDrNORLELIA_ProvencoTrans)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The values go into ItemArray in the order InitClass added the columns, so
        ''' AddNORLELIA_ProvencoTransRow(7, 10, 20, "r", 0) sets ID=7, ProvencoTransNo=10,
        ''' RMSTransactionNo=20, RctData="r", ProFlag=0; Rows.Add then raises the Add
        ''' changing/changed events.
        ''' </summary>
        Public Overloads Function AddNORLELIA_ProvencoTransRow(ByVal ID As Integer, ByVal ProvencoTransNo As Integer, ByVal RMSTransactionNo As Integer, ByVal RctData As String, ByVal ProFlag As Integer) As clsDrNORLELIA_ProvencoTrans
            Dim rowclsDrNORLELIA_ProvencoTrans As clsDrNORLELIA_ProvencoTrans = CType(Me.NewRow, clsDrNORLELIA_ProvencoTrans)
            Dim columnValuesArray() As Object = New Object() {ID, ProvencoTransNo, RMSTransactionNo, RctData, ProFlag}
            rowclsDrNORLELIA_ProvencoTrans.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrNORLELIA_ProvencoTrans)
            Return rowclsDrNORLELIA_ProvencoTrans
        End Function

        ''' <summary>
        ''' InitVars is needed because the base Clone produces a new table whose columns are
        ''' different objects; without it the clone's typed accessors would use the wrong or empty
        ''' column fields.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtNORLELIA_ProvencoTrans = CType(MyBase.Clone, clsDtNORLELIA_ProvencoTrans)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The base class calls this when it needs a fresh table of the same type, for example
        ''' during Clone.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtNORLELIA_ProvencoTrans()
        End Function


        ''' <summary>
        ''' Looks columns up by name, so a table lacking one of these column names leaves that field
        ''' Nothing rather than throwing here.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcProvencoTransNo = MyBase.Columns("ProvencoTransNo")
            Me.m_dcRMSTransactionNo = MyBase.Columns("RMSTransactionNo")
            Me.m_dcRctData = MyBase.Columns("RctData")
            Me.m_dcProFlag = MyBase.Columns("ProFlag")
        End Sub

        ''' <summary>
        ''' The order in which columns are added sets the ItemArray order that
        ''' AddNORLELIA_ProvencoTransRow relies on. ID is the only column that rejects DBNull.
        ''' </summary>
        Private Sub InitClass()
            ' Initialise ID column
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            ' Because ID rejects DBNull, a row added without an ID value is refused by Rows.Add.
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)

            ' Initialise ProvencoTransNo column
            Me.m_dcProvencoTransNo = New DataColumn("ProvencoTransNo", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcProvencoTransNo.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcProvencoTransNo)

            ' RMSTransactionNo, RctData and ProFlag are nullable like ProvencoTransNo; their row
            ' getters throw on DBNull unless the Is...Null check is used first.
            Me.m_dcRMSTransactionNo = New DataColumn("RMSTransactionNo", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcRMSTransactionNo.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRMSTransactionNo)

            Me.m_dcRctData = New DataColumn("RctData", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRctData.AllowDBNull = True
            MybasE.Columns.Add(Me.m_dcRctData)

            Me.m_dcProFlag = new DataColumn("ProFlag", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcProFlag.AllowDBNull = true
            MybasE.Columns.Add(Me.m_dcProFlag)
        End Sub

        ''' <summary>
        ''' The returned row is detached; it joins the table only through
        ''' AddNORLELIA_ProvencoTransRow(row) or Rows.Add.
        ''' </summary>
        Public Function NewNORLELIA_ProvencoTransRow() As clsDrNORLELIA_ProvencoTrans
            Return CType(Me.NewRow, clsDrNORLELIA_ProvencoTrans)
        End Function

        ''' <summary>
        ''' NewRow goes through this builder, which is why every row of this table can be cast to
        ''' the typed row class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrNORLELIA_ProvencoTrans(builder)
        End Function


        ''' <summary>
        ''' Tells the base which row type to use when it builds row arrays such as the result of
        ''' Select.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrNORLELIA_ProvencoTrans)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            ' The hidden ...Event field is Nothing when no handler is attached, so the typed event
            ' args are only allocated when someone is listening.
            If (Not (Me.NORLELIA_ProvencoTransRowChangedEvent) Is Nothing) Then
                RaiseEvent NORLELIA_ProvencoTransRowChanged(Me, New clsDtNORLELIA_ProvencoTransRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_ProvencoTrans), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.NORLELIA_ProvencoTransRowChangingEvent) Is Nothing) Then
                RaiseEvent NORLELIA_ProvencoTransRowChanging(Me, New clsDtNORLELIA_ProvencoTransRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_ProvencoTrans), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.NORLELIA_ProvencoTransRowDeletedEvent) Is Nothing) Then
                RaiseEvent NORLELIA_ProvencoTransRowDeleted(Me, New clsDtNORLELIA_ProvencoTransRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_ProvencoTrans), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.NORLELIA_ProvencoTransRowDeletingEvent) Is Nothing) Then
                RaiseEvent NORLELIA_ProvencoTransRowDeleting(Me, New clsDtNORLELIA_ProvencoTransRowChangeEventArgs(CType(e.Row, clsDrNORLELIA_ProvencoTrans), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Removes the row from the collection outright rather than marking it Deleted.
        ''' </summary>
        Public Sub RemoveNORLELIA_ProvencoTransRow(ByVal row As clsDrNORLELIA_ProvencoTrans)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub NORLELIA_ProvencoTransRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtNORLELIA_ProvencoTransRowChangeEventArgs)

    End Class

    ''' <summary>
    ''' Typed row whose properties read and write columns through the owning table's column fields.
    ''' </summary>
    Friend Class clsDrNORLELIA_ProvencoTrans
        Inherits DataRow

        ''' <summary>
        ''' Cached reference to the owning table, taken from Me.Table when the row is built, so each
        ''' accessor reaches the column objects without a cast.
        ''' </summary>
        Private m_dtNORLELIA_ProvencoTrans As clsDtNORLELIA_ProvencoTrans

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtNORLELIA_ProvencoTrans = CType(Me.Table, clsDtNORLELIA_ProvencoTrans)
        End Sub

        ''' <summary>
        ''' No Try here as ID is non-nullable; a DBNull ID on a detached row would surface as a
        ''' plain InvalidCastException instead of StrongTypingException.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtNORLELIA_ProvencoTrans.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_ProvencoTrans.IDColumn) = value
            End Set
        End Property

        Public Property ProvencoTransNo() As Integer
            Get
                Try
                    ' Casting DBNull to Integer throws InvalidCastException, which is rethrown as
                    ' StrongTypingException; call IsProvencoTransNoNull first to avoid it.
                    Return CType(Me(Me.m_dtNORLELIA_ProvencoTrans.ProvencoTransNoColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ProvencoTransNo' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_ProvencoTrans.ProvencoTransNoColumn) = value
            End Set
        End Property

        Public Function IsProvencoTransNoNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_ProvencoTrans.ProvencoTransNoColumn)
        End Function

        Public Sub SetProvencoTransNoNull()
            ' Writing Convert.DBNull is the only way to clear the value, since the Integer
            ' property cannot hold Nothing.
            Me(Me.m_dtNORLELIA_ProvencoTrans.ProvencoTransNoColumn) = System.Convert.DBNull
        End Sub

        Public Property RMSTransactionNo() As Integer
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_ProvencoTrans.RMSTransactionNoColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'RMSTransactionNo' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_ProvencoTrans.RMSTransactionNoColumn) = value
            End Set
        End Property

        Public Function IsRMSTransactionNoNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_ProvencoTrans.RMSTransactionNoColumn)
        End Function

        Public Sub SetRMSTransactionNoNull()
            Me(Me.m_dtNORLELIA_ProvencoTrans.RMSTransactionNoColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Unlike Integer, a String could hold Nothing, but the stored DBNull still fails the cast
        ''' and becomes StrongTypingException.
        ''' </summary>
        Public Property RctData() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_ProvencoTrans.RctDataColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'RctData' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtNORLELIA_ProvencoTrans.RctDataColumn) = value
            End Set
        End Property

        Public Function IsRctDataNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_ProvencoTrans.RctDataColumn)
        End Function

        Public Sub SetRctDataNull()
            Me(Me.m_dtNORLELIA_ProvencoTrans.RctDataColumn) = System.Convert.DBNull
        End Sub

        Public Property ProFlag() As Integer
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_ProvencoTrans.ProFlagColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ProFlag' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtNORLELIA_ProvencoTrans.ProFlagColumn) = value
            End Set
        End Property

        Public Function IsProFlagNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_ProvencoTrans.ProFlagColumn)
        End Function

        Public Sub SetProFlagNull()
            Me(Me.m_dtNORLELIA_ProvencoTrans.ProFlagColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction passed to the four typed row events.
    ''' </summary>
    Friend Class clsDtNORLELIA_ProvencoTransRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrNORLELIA_ProvencoTrans
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrNORLELIA_ProvencoTrans, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrNORLELIA_ProvencoTrans
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtNORLELIA_ProvencoTrans, ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_ProvencoTrans
        Dim lstSelectParameters As New List(Of String)

        Try
            Dim dtReturn As New clsDtNORLELIA_ProvencoTrans

            For Each pParam As SqlParameter In aspParams
                ' The leading '@' is required because Substring(1) strips exactly one character to
                ' get the column name.
                If (Not pParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                End If
                If (TypeOf pParam.Value Is System.String) Then
                    ' Single quotes inside the value are doubled so the string literal stays
                    ' closed inside the filter expression.
                    lstSelectParameters.Add(pParam.ParameterName.Substring(1) & " = '" & CType(pParam.Value, System.String).Replace("'", "''") & "'")
                ElseIf (TypeOf pParam.Value Is System.Boolean) Then
                    ' Concatenating a Boolean gives "True" or "False", which the filter compares
                    ' as a quoted literal.
                    lstSelectParameters.Add(pParam.ParameterName.Substring(1) & " = '" & CType(pParam.Value, System.Boolean) & "'")
                ElseIf (TypeOf pParam.Value Is System.DateTime) Then
                    ' Dates are wrapped in # delimiters and formatted with the invariant culture
                    ' so the filter parser reads them the same on any machine locale.
                    lstSelectParameters.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                     pParam.ParameterName.Substring(1) & " = #{0}#", pParam.Value))
                ElseIf (IsNumeric(pParam.Value)) Then
                    ' Numbers are formatted with the invariant culture so a decimal separator is
                    ' always '.', for example 2.5 rather than 2,5.
                    lstSelectParameters.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                     pParam.ParameterName.Substring(1) & " = {0}", pParam.Value))
                Else
                    ' DBNull and other unsupported types land here; a Value of Nothing instead
                    ' fails on GetType, and the outer Catch wraps both failures.
                    Throw New ApplicationException("Cannot select by data type '" & pParam.Value.GetType().ToString() & "' on field [" & pParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' Casting the whole array relies on Select building it with the row type from
            ' GetRowType.
            Dim drSource As clsDrNORLELIA_ProvencoTrans() = CType(dtTable.Select(String.Join(" AND ", lstSelectParameters.ToArray())), clsDrNORLELIA_ProvencoTrans())
            If (drSource IsNot Nothing) Then
                For Each drSelected As clsDrNORLELIA_ProvencoTrans In drSource
                    ' ImportRow copies each matching row into the new table, so changes to the
                    ' result do not reach dtTable.
                    dtReturn.ImportRow(drSelected)
                Next
            End If

            Return dtReturn

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.LookupDataTableFromTable: Error filtering data in table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try
    End Function

End Class
