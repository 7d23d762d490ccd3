''' <summary>
''' Records what a synchronization run did and writes it to the database. A SyncLog holds
''' SyncLogOperation entries, and each entry carries SyncLogItem rows, SyncLogError records and
''' record counts. SyncLocSave walks the log and inserts one header row per operation through
''' clsDbMRS_Sync. It stores the returned ID on the operation, then inserts that operation's items
''' under the ID through clsDbMRS_SyncItem. SyncLogDeleteOld prunes stored rows using the
''' DeleteOlderThan setting.
''' </summary>
Public Module modSyncLog

    Public Sub SyncLogDeleteOld()
        clsDbMRS_Sync.DeleteOlderThan(Settings.DeleteOlderThan)
    End Sub

    Public Sub SyncLocSave(slLog As SyncLog)
        For Each sloOperation As SyncLogOperation In slLog.Entries
            ' Operations with no items are skipped entirely, so no header row is written for them
            ' even if they hold errors or nonzero counts.
            If sloOperation.Items.Count > 0 Then
                SyncLocSave(sloOperation)
            End If
        Next
    End Sub

    Public Sub SyncLocSave(sloOperation As SyncLogOperation)
        ' The header insert must come first because every item row is keyed by the ID it returns.
        ' Only machine name, timestamp, operation and items are written; counts and errors are
        ' not. Saving the same operation twice inserts it twice and overwrites SyncID.
        sloOperation.SyncID = clsDbMRS_Sync.Insert(sloOperation.MachineName, sloOperation.Timestamp, sloOperation.Operation)
        For Each sliItem As SyncLogItem In sloOperation.Items
            clsDbMRS_SyncItem.Insert(sloOperation.SyncID, sliItem.Action, sliItem.InvoiceNumber, sliItem.CompanyName, sliItem.PONumber, sliItem.Total)
        Next
    End Sub

    Public Class SyncLog
        Public ReadOnly Property Entries As List(Of SyncLogOperation)
            Get
                Return m_lstEntries
            End Get
        End Property
        Private m_lstEntries As List(Of SyncLogOperation)

        Public Sub New()
            m_lstEntries = New List(Of SyncLogOperation)
        End Sub

    End Class

    Public Class SyncLogOperation
        Public Property SyncID As Integer
        Public Property MachineName As String
        Public Property Timestamp As DateTime
        Public Property Operation As String
        Public Property RecordsInserted As Integer
        Public Property RecordsUpdated As Integer
        Public Property RecordsSkipped As Integer

        Public ReadOnly Property Items As List(Of SyncLogItem)
            Get
                Return m_lstItems
            End Get
        End Property
        Private m_lstItems As List(Of SyncLogItem)

        Public ReadOnly Property Errors As List(Of SyncLogError)
            Get
                Return m_lstErrors
            End Get
        End Property
        Private m_lstErrors As List(Of SyncLogError)

        Public Sub New(strOperation As String)
            m_lstItems = New List(Of SyncLogItem)
            m_lstErrors = New List(Of SyncLogError)

            ' A value of -1 marks an operation not yet saved; SyncLocSave replaces it with the
            ' inserted ID.
            SyncID = -1
            MachineName = My.Computer.Name
            Timestamp = Date.Now
            Operation = strOperation
        End Sub

    End Class

    Public Class SyncLogItem
        Public Property Action As String = ""
        Public Property InvoiceNumber As String = ""
        Public Property CompanyName As String = ""
        Public Property PONumber As String = ""
        ''' <summary>
        ''' Left as Nothing when the caller gives no total, and passed to the item insert unchanged.
        ''' </summary>
        Public Property Total As Decimal?
        Public Sub New(strAction As String, strInvoiceNumber As String, strCompanyName As String, Optional strPONumber As String = "", Optional decTotal As Decimal? = Nothing)
            Action = strAction
            InvoiceNumber = strInvoiceNumber
            CompanyName = strCompanyName
            PONumber = strPONumber
            Total = decTotal
        End Sub
    End Class

    ''' <summary>
    ''' An identifier and message pair fixed at construction; SyncLocSave never writes these to the
    ''' database.
    ''' </summary>
    Public Class SyncLogError
        Public ReadOnly Property Identifier As String
            Get
                Return m_strIdentifier
            End Get
        End Property
        Private m_strIdentifier As String
        Public ReadOnly Property Message As String
            Get
                Return m_strMessage
            End Get
        End Property
        Private m_strMessage As String
        Public Sub New(strIdentifier As String, strMessage As String)
            m_strIdentifier = strIdentifier
            m_strMessage = strMessage
        End Sub
    End Class

End Module
