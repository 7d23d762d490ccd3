Partial Friend NotInheritable Class clsDbJournal

#Region "Custom Methods"
    ' -------------------------------------------------------------------------------
    ' LookupDataRowFromTable
    ' -------------------------------------------------------------------------------
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtJournal, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrJournal

        Dim aReturnRows() As clsDrJournal
        Dim lSelectParams As New Generic.List(Of String)

        Try
            ' The User passes in a table and parameters, the intention is to select the first row found	

            For Each sp As SqlClient.SqlParameter In aspParams

                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                If TypeOf (sp.Value) Is String Then
                    lSelectParams.Add(sp.ParameterName.Substring(1) & " = '" & CStr(sp.Value).Replace("'", "''") & "'")
                ElseIf TypeOf (sp.Value) Is Boolean Then
                    lSelectParams.Add(sp.ParameterName.Substring(1) & " = '" & CBool(sp.Value) & "'")
                ElseIf TypeOf (sp.Value) Is DateTime Then
                    lSelectParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, sp.ParameterName.Substring(1) & " = #{0}#", sp.Value))
                ElseIf IsNumeric(sp.Value) Then
                    lSelectParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, sp.ParameterName.Substring(1) & " = {0}", sp.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & sp.Value.GetType.ToString & "' on field [" & sp.ParameterName.Substring(1) & "]")
                End If

            Next

            aReturnRows = dtTable.Select(String.Join(" AND ", lSelectParams.ToArray))

            If aReturnRows Is Nothing OrElse aReturnRows.Length = 0 Then
                Return Nothing
            Else
                Return aReturnRows(0)
            End If

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbJournal.LookupDataRowFromTable: Error filtering data in table ""Journal"": " & ex.Message, ex)
        End Try

    End Function

    ' -------------------------------------------------------------------------------
    ' LookupDataTableFromTable
    ' -------------------------------------------------------------------------------
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtJournal, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtJournal
		
        Dim aReturnRows() As clsDrJournal
        Dim drReturnRow As clsDrJournal
        Dim dtReturn As clsDtJournal
        Dim lSelectParams As New Generic.List(Of String)

        Try
            dtReturn = New clsDtJournal

            ' The User passes in a table and parameters, the intention is to select matching rows

            For Each sp As SqlClient.SqlParameter In aspParams

                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                If TypeOf (sp.Value) Is String Then
                    lSelectParams.Add(sp.ParameterName.Substring(1) & " = '" & CStr(sp.Value).Replace("'", "''") & "'")
                ElseIf TypeOf (sp.Value) Is Boolean Then
                    lSelectParams.Add(sp.ParameterName.Substring(1) & " = '" & CBool(sp.Value) & "'")
                ElseIf TypeOf (sp.Value) Is DateTime Then
                    lSelectParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, sp.ParameterName.Substring(1) & " = #{0}#", sp.Value))
                ElseIf IsNumeric(sp.Value) Then
                    lSelectParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, sp.ParameterName.Substring(1) & " = {0}", sp.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & sp.Value.GetType.ToString & "' on field [" & sp.ParameterName.Substring(1) & "]")
                End If

            Next

            aReturnRows = dtTable.Select(String.Join(" AND ", lSelectParams.ToArray))

            If Not aReturnRows Is Nothing Then
                For Each drReturnRow In aReturnRows
                    dtReturn.ImportRow(drReturnRow)
                Next
            End If


        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbJournal.LookupDataTableFromTable: Error filtering data in table ""Journal"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

#End Region

    Friend Class clsDtJournal

        Inherits TypedTableBase(Of clsDrJournal)

        Private m_dcID As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcTime As DataColumn
        Private m_dcTransactionType As DataColumn
        Private m_dcReferenceID As DataColumn
        Private m_dcCashierID As DataColumn
        Private m_dcCustomerID As DataColumn
        Private m_dcOrderHistoryID As DataColumn
        Private m_dcBatchNumber As DataColumn
        Private m_dcReceiptText As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcCompressed As DataColumn
        Private m_dcReceiptCompressed As DataColumn

        ' -------------------------------------------------------------------------------
        ' Creating table instance
        ' -------------------------------------------------------------------------------

        ' Normal constructor from user end.
        Public Sub New()
            MyBase.New
            Me.TableName = "Journal"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        ' Internal constructor used by framework from DataSet.
        Friend Sub New(ByVal table As DataTable)
            MyBase.New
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

        ' Serialization constructor. It's invoked by the .NET Framework when a dataset is
        ' being deserialized.
        Protected Sub New(ByVal info As  System.Runtime.Serialization.SerializationInfo, _
         ByVal context As  System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub

        ' -------------------------------------------------------------------------------
        ' Storing columns
        ' -------------------------------------------------------------------------------
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property TimeColumn() As DataColumn
            Get
                Return Me.m_dcTime
            End Get
        End Property

        Public ReadOnly Property TransactionTypeColumn() As DataColumn
            Get
                Return Me.m_dcTransactionType
            End Get
        End Property

        Public ReadOnly Property ReferenceIDColumn() As DataColumn
            Get
                Return Me.m_dcReferenceID
            End Get
        End Property

        Public ReadOnly Property CashierIDColumn() As DataColumn
            Get
                Return Me.m_dcCashierID
            End Get
        End Property

        Public ReadOnly Property CustomerIDColumn() As DataColumn
            Get
                Return Me.m_dcCustomerID
            End Get
        End Property

        Public ReadOnly Property OrderHistoryIDColumn() As DataColumn
            Get
                Return Me.m_dcOrderHistoryID
            End Get
        End Property

        Public ReadOnly Property BatchNumberColumn() As DataColumn
            Get
                Return Me.m_dcBatchNumber
            End Get
        End Property

        Public ReadOnly Property ReceiptTextColumn() As DataColumn
            Get
                Return Me.m_dcReceiptText
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property CompressedColumn() As DataColumn
            Get
                Return Me.m_dcCompressed
            End Get
        End Property

        Public ReadOnly Property ReceiptCompressedColumn() As DataColumn
            Get
                Return Me.m_dcReceiptCompressed
            End Get
        End Property

        ' -------------------------------------------------------------------------------
        ' Accessing row by index
        ' -------------------------------------------------------------------------------
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrJournal
            Get
                Return CType(Me.Rows(index),clsDrJournal)
            End Get
        End Property

        ' -------------------------------------------------------------------------------
        ' Row Changing Event
        ' -------------------------------------------------------------------------------
        Public Event JournalRowChanging As JournalRowChangeEventHandler

        Public Event JournalRowChanged As JournalRowChangeEventHandler

        Public Event JournalRowDeleting As JournalRowChangeEventHandler

        Public Event JournalRowDeleted As JournalRowChangeEventHandler

        ' -------------------------------------------------------------------------------
        ' Adding Rows
        ' -------------------------------------------------------------------------------
        Public Overloads Sub AddJournalRow(ByVal row As clsDrJournal)
            Me.Rows.Add(row)
        End Sub

        Public Overloads Function AddJournalRow( _
                    ByVal ID As Integer, _
                    ByVal StoreID As Integer, _
                    ByVal Time As DateTime, _
                    ByVal TransactionType As Integer, _
                    ByVal ReferenceID As Integer, _
                    ByVal CashierID As Integer, _
                    ByVal CustomerID As Integer, _
                    ByVal OrderHistoryID As Integer, _
                    ByVal BatchNumber As Integer, _
                    ByVal ReceiptText As String, _
                    ByVal Compressed As Boolean, _
                    ByVal ReceiptCompressed As Byte()) As clsDrJournal
            Dim row As clsDrJournal = CType(Me.NewRow,clsDrJournal)
            Dim columnValuesArray() As Object = New Object() {ID, StoreID, Time, TransactionType, ReferenceID, CashierID, CustomerID, OrderHistoryID, BatchNumber, ReceiptText, Nothing, Compressed, ReceiptCompressed}
            row.ItemArray = columnValuesArray
            Me.Rows.Add(row)
            Return row
        End Function

        ' -------------------------------------------------------------------------------
        ' Cloning and Creating Instances
        ' -------------------------------------------------------------------------------
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtJournal = CType(MyBase.Clone,clsDtJournal)
            cln.InitVars
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtJournal()
        End Function

        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcTime = MyBase.Columns("Time")
            Me.m_dcTransactionType = MyBase.Columns("TransactionType")
            Me.m_dcReferenceID = MyBase.Columns("ReferenceID")
            Me.m_dcCashierID = MyBase.Columns("CashierID")
            Me.m_dcCustomerID = MyBase.Columns("CustomerID")
            Me.m_dcOrderHistoryID = MyBase.Columns("OrderHistoryID")
            Me.m_dcBatchNumber = MyBase.Columns("BatchNumber")
            Me.m_dcReceiptText = MyBase.Columns("ReceiptText")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcCompressed = MyBase.Columns("Compressed")
            Me.m_dcReceiptCompressed = MyBase.Columns("ReceiptCompressed")
        End Sub

        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32),  Nothing, System.Data.MappingType.Element )
            Me.m_dcID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32),  Nothing, System.Data.MappingType.Element )
            Me.m_dcStoreID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcTime = New DataColumn("Time", GetType(System.DateTime),  Nothing, System.Data.MappingType.Element )
            Me.m_dcTime.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcTime)
            Me.m_dcTransactionType = New DataColumn("TransactionType", GetType(System.Int32),  Nothing, System.Data.MappingType.Element )
            Me.m_dcTransactionType.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcTransactionType)
            Me.m_dcReferenceID = New DataColumn("ReferenceID", GetType(System.Int32),  Nothing, System.Data.MappingType.Element )
            Me.m_dcReferenceID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcReferenceID)
            Me.m_dcCashierID = New DataColumn("CashierID", GetType(System.Int32),  Nothing, System.Data.MappingType.Element )
            Me.m_dcCashierID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCashierID)
            Me.m_dcCustomerID = New DataColumn("CustomerID", GetType(System.Int32),  Nothing, System.Data.MappingType.Element )
            Me.m_dcCustomerID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCustomerID)
            Me.m_dcOrderHistoryID = New DataColumn("OrderHistoryID", GetType(System.Int32),  Nothing, System.Data.MappingType.Element )
            Me.m_dcOrderHistoryID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcOrderHistoryID)
            Me.m_dcBatchNumber = New DataColumn("BatchNumber", GetType(System.Int32),  Nothing, System.Data.MappingType.Element )
            Me.m_dcBatchNumber.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcBatchNumber)
            Me.m_dcReceiptText = New DataColumn("ReceiptText", GetType(System.String),  Nothing, System.Data.MappingType.Element )
            Me.m_dcReceiptText.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcReceiptText)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()),  Nothing, System.Data.MappingType.Element )
            Me.m_dcDBTimeStamp.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcCompressed = New DataColumn("Compressed", GetType(System.Boolean),  Nothing, System.Data.MappingType.Element )
            Me.m_dcCompressed.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCompressed)
            Me.m_dcReceiptCompressed = New DataColumn("ReceiptCompressed", GetType(System.Byte()),  Nothing, System.Data.MappingType.Element )
            Me.m_dcReceiptCompressed.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcReceiptCompressed)
        End Sub

        Public Function NewJournalRow() As clsDrJournal
            Return CType(Me.NewRow,clsDrJournal)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrJournal(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrJournal)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent JournalRowChanged(Me, New clsDtJournalRowChangeEventArgs(CType(e.Row,clsDrJournal),  e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent JournalRowChanging(Me, New clsDtJournalRowChangeEventArgs(CType(e.Row,clsDrJournal),  e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent JournalRowDeleted(Me, New clsDtJournalRowChangeEventArgs(CType(e.Row,clsDrJournal),  e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent JournalRowDeleting(Me, New clsDtJournalRowChangeEventArgs(CType(e.Row,clsDrJournal),  e.Action))
        End Sub

        Public Sub RemoveJournalRow(ByVal row As clsDrJournal)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub JournalRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtJournalRowChangeEventArgs)

    End Class

    Friend Class clsDrJournal
        Inherits DataRow

        Private m_dtJournal As clsDtJournal

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtJournal = CType(Me.Table,clsDtJournal)
        End Sub

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtJournal.IDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtJournal.IDColumn) = value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtJournal.StoreIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtJournal.StoreIDColumn) = value
            End Set
        End Property

        Public Property Time() As DateTime
            Get
                Return CType(Me(Me.m_dtJournal.TimeColumn),DateTime)
            End Get
            Set
                Me(Me.m_dtJournal.TimeColumn) = value
            End Set
        End Property

        Public Property TransactionType() As Integer
            Get
                Return CType(Me(Me.m_dtJournal.TransactionTypeColumn),Integer)
            End Get
            Set
                Me(Me.m_dtJournal.TransactionTypeColumn) = value
            End Set
        End Property

        Public Property ReferenceID() As Integer
            Get
                Return CType(Me(Me.m_dtJournal.ReferenceIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtJournal.ReferenceIDColumn) = value
            End Set
        End Property

        Public Property CashierID() As Integer
            Get
                Return CType(Me(Me.m_dtJournal.CashierIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtJournal.CashierIDColumn) = value
            End Set
        End Property

        Public Property CustomerID() As Integer
            Get
                Return CType(Me(Me.m_dtJournal.CustomerIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtJournal.CustomerIDColumn) = value
            End Set
        End Property

        Public Property OrderHistoryID() As Integer
            Get
                Return CType(Me(Me.m_dtJournal.OrderHistoryIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtJournal.OrderHistoryIDColumn) = value
            End Set
        End Property

        Public Property BatchNumber() As Integer
            Get
                Return CType(Me(Me.m_dtJournal.BatchNumberColumn),Integer)
            End Get
            Set
                Me(Me.m_dtJournal.BatchNumberColumn) = value
            End Set
        End Property

        Public Property ReceiptText() As String
            Get
                Return CType(Me(Me.m_dtJournal.ReceiptTextColumn),String)
            End Get
            Set
                Me(Me.m_dtJournal.ReceiptTextColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtJournal.DBTimeStampColumn),Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtJournal.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtJournal.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtJournal.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property Compressed() As Boolean
            Get
                Return CType(Me(Me.m_dtJournal.CompressedColumn),Boolean)
            End Get
            Set
                Me(Me.m_dtJournal.CompressedColumn) = value
            End Set
        End Property

        Public Property ReceiptCompressed() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtJournal.ReceiptCompressedColumn),Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ReceiptCompressed' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtJournal.ReceiptCompressedColumn) = value
            End Set
        End Property

        Public Function IsReceiptCompressedNull() As Boolean
            Return Me.IsNull(Me.m_dtJournal.ReceiptCompressedColumn)
        End Function

        Public Sub SetReceiptCompressedNull()
            Me(Me.m_dtJournal.ReceiptCompressedColumn) = System.Convert.DBNull
        End Sub

    End Class

    Friend Class clsDtJournalRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrJournal
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrJournal, ByVal action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrJournal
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

End Class
