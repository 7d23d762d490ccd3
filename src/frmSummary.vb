''' <summary>
''' Shows a sync log as a list of operations that have any items or errors and, for the selected
''' operation, its item rows and its errors. The log comes either from the Log property or from
''' LoadSync, which rebuilds it from the database for one sync ID. One of these must run before the
''' form loads, because Load fills the list from m_slLog.Entries. Selecting a row passes the
''' SyncLogOperation stored in its Tag to PopulateDetails.
''' </summary>
Public Class frmSummary

    Private m_slLog As SyncLog
    Public Property Log() As SyncLog
        Get
            Return m_slLog
        End Get
        Set(ByVal value As SyncLog)
            m_slLog = value
        End Set
    End Property

    Private Sub frmSummary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateOperations()
    End Sub

    Public Sub LoadSync(ByVal intSyncID As Integer)
        ' The header row gives the operation name, timestamp and machine name for the single
        ' operation built here.
        Dim drHeader As DataRow = clsDbMRS_Sync.GetDataTableWithTotal(intSyncID)
        Dim sloOperation As SyncLogOperation

        sloOperation = New SyncLogOperation(drHeader("Operation"))
        sloOperation.Timestamp = drHeader("Timestamp")
        sloOperation.MachineName = drHeader("MachineName")
        sloOperation.SyncID = intSyncID

        ' Item rows are read with the same sync ID, and each Total is passed through ParseDecimal
        ' before it becomes a SyncLogItem.
        Using dtItems As DataTable = clsDbMRS_SyncItem.GetDataTable(New SqlClient.SqlParameter("@SyncID", intSyncID))
            For Each drItem As DataRow In dtItems.Rows
                sloOperation.Items.Add(New SyncLogItem(drItem("Action"), drItem("InvoiceNumber"), drItem("CompanyName"), drItem("PONumber"), clsGeneralMethods.ParseDecimal(drItem("Total"))))
            Next
        End Using

        ' Any log assigned earlier is replaced, so the form then shows only this one operation.
        m_slLog = New SyncLog
        m_slLog.Entries.Add(sloOperation)
    End Sub

    Private Sub PopulateOperations()
        Dim lviOperation As ListViewItem

        lvOperations.Items.Clear()

        For Each sloOperation As SyncLogOperation In m_slLog.Entries
            ' Operations with no items and no errors are skipped, so if every entry is empty the
            ' list stays empty and nothing is selected.
            If sloOperation.Items.Count > 0 Or sloOperation.Errors.Count > 0 Then
                lviOperation = New ListViewItem(sloOperation.Timestamp.ToString("yyyy/MM/dd HH:mm:ss"))
                lviOperation.SubItems.Add(sloOperation.MachineName)
                lviOperation.SubItems.Add(sloOperation.Operation)

                ' Customer, supplier and item runs carry no money, so their Total cell stays blank.
                If sloOperation.Operation <> g_constCustomersToRms And sloOperation.Operation <> g_constSuppliersToRms And sloOperation.Operation <> g_constItemsToValnevik Then
                    ' Item totals are summed and shown as currency, so items of 10.50 and 4.25
                    ' show 14.75.
                    Dim decTotal As Decimal = 0

                    For Each sliItem As SyncLogItem In sloOperation.Items
                        decTotal += sliItem.Total
                    Next

                    lviOperation.SubItems.Add(decTotal.ToString("C"))
                Else
                    lviOperation.SubItems.Add("")
                End If

                ' The Tag holds the operation so that a later selection can fill the details
                ' without another lookup.
                lviOperation.Tag = sloOperation
                lvOperations.Items.Add(lviOperation)
            End If
        Next

        ' Selecting the first row raises SelectedIndexChanged, which fills the detail lists for
        ' that row.
        If lvOperations.Items.Count > 0 Then lvOperations.Items(0).Selected = True
    End Sub

    Private Sub PopulateDetails(ByVal sloOperation As SyncLogOperation)
        Dim lviAction As ListViewItem

        lvItems.Items.Clear()

        For Each sliAction As SyncLogItem In sloOperation.Items
            lviAction = New ListViewItem(sliAction.Action)
            lviAction.SubItems.Add(sliAction.InvoiceNumber)
            lviAction.SubItems.Add(sliAction.CompanyName)
            lviAction.SubItems.Add(sliAction.PONumber)

            ' The same three operations as in the summary leave out the Total column.
            If sloOperation.Operation <> g_constCustomersToRms And sloOperation.Operation <> g_constSuppliersToRms And sloOperation.Operation <> g_constItemsToValnevik Then
                lviAction.SubItems.Add(sliAction.Total.Value.ToString("C"))
            End If

            lvItems.Items.Add(lviAction)
        Next

        Dim lviError As ListViewItem

        lvErrors.Items.Clear()

        For Each sleError As SyncLogError In sloOperation.Errors
            lviError = New ListViewItem(sleError.Identifier)
            lviError.SubItems.Add(sleError.Message)
            lvErrors.Items.Add(lviError)
        Next

        ' The errors tab is brought to the front whenever there are errors; otherwise the results
        ' tab is shown.
        If lvErrors.Items.Count > 0 Then
            tcResults.SelectedTab = tpErrors
        Else
            tcResults.SelectedTab = tpResults
        End If
    End Sub

    Private Sub lvOperations_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvOperations.SelectedIndexChanged
        ' SelectedIndexChanged also fires when the selection is cleared, so this check avoids
        ' reading an empty selection.
        If lvOperations.SelectedIndices.Count > 0 Then
            PopulateDetails(lvOperations.SelectedItems(0).Tag)
        End If
    End Sub
End Class
