''' <summary>
''' Runs the configured sync steps on a background worker that starts as soon as the form loads, and
''' shows their progress and outcome. DoWork writes the status text, operation text and step
''' counters into shared fields, then posts record positions through UpdateProgress, which the sync
''' routines also call through the form they receive. ProgressChanged reads those fields on the UI
''' thread. Each routine returns a log entry, and the collected log becomes the worker's result for
''' RunWorkerCompleted.
''' </summary>
Public Class frmSync

    ''' <summary>
    ''' WithEvents binds the Handles clauses below to this worker; it is created with the form but
    ''' only started in Load.
    ''' </summary>
    Private WithEvents m_bwWorker As New System.ComponentModel.BackgroundWorker()
    ''' <summary>
    ''' These four fields are written by DoWork on the worker thread and read by ProgressChanged on
    ''' the UI thread; a report carries only the record position, so they must be set before
    ''' UpdateProgress is called.
    ''' </summary>
    Private m_strCurrentStatus As String
    Private m_strCurrentOperation As String
    Private m_intCurrentStep As Integer
    Private m_intTotalSteps As Integer

    Private Sub frmSync_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both flags are set before starting, since ReportProgress throws when progress reporting
        ' is off.
        m_bwWorker.WorkerReportsProgress = True
        m_bwWorker.WorkerSupportsCancellation = True
        m_bwWorker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Record position within the current step, sent as the user state of each report; a count of
    ''' zero marks a step-level report with no record detail.
    ''' </summary>
    Private Structure Status
        Dim intRecordIndex As Integer
        Dim intRecordCount As Integer

        Public Sub New(ByVal intRecordIndex As Integer, ByVal intRecordCount As Integer)
            Me.intRecordIndex = intRecordIndex
            Me.intRecordCount = intRecordCount
        End Sub
    End Structure

    Private Sub m_bwWorker_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles m_bwWorker.ProgressChanged
        If e.UserState IsNot Nothing Then
            Dim stsStatus = CType(e.UserState, Status)

            lblStatus.Text = m_strCurrentStatus

            If stsStatus.intRecordCount = 0 Then
                ' Step fraction scaled to 0 to 1000; Max(total, 1) keeps the division defined when
                ' no entity type is enabled, and the clamp caps the value because the step counter
                ' can pass the total.
                pbProgress.Value = Math.Max(Math.Min(m_intCurrentStep / CSng(Math.Max(m_intTotalSteps, 1)) * 1000, 1000), 0)
                lblOperation.Text = m_strCurrentOperation & "..."
            Else
                ' Adds the record fraction as a share of one step: step 2 of 4 at record 5 of 10
                ' gives (0.5 + 0.5 / 4) * 1000 = 625.
                pbProgress.Value = Math.Max(Math.Min(((m_intCurrentStep / CSng(Math.Max(m_intTotalSteps, 1))) + stsStatus.intRecordIndex / CSng(stsStatus.intRecordCount) / Math.Max(m_intTotalSteps, 1)) * 1000, 1000), 0)
                lblOperation.Text = m_strCurrentOperation & " (" & stsStatus.intRecordIndex & "/" & stsStatus.intRecordCount & ")..."
            End If
        End If
    End Sub

    Private Sub m_bwWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_bwWorker.RunWorkerCompleted
        Dim slLog As modSyncLog.SyncLog
        Dim blnShowSummary As Boolean = False

        If e.Error Is Nothing Then
            ' Result may be read only when the worker did not fail.
            slLog = e.Result
            If e.Cancelled Then
                lblStatus.Text = "Cancelled!"
                lblOperation.Text = "Done"
            Else
                lblStatus.Text = "Complete!"
                lblOperation.Text = "Done"
            End If

            ' The summary dialog opens only when some entry recorded at least one inserted,
            ' updated or skipped record.
            For Each sloOperation In slLog.Entries
                If sloOperation.RecordsInserted > 0 OrElse sloOperation.RecordsUpdated > 0 OrElse sloOperation.RecordsSkipped > 0 Then
                    blnShowSummary = True
                    Exit For
                End If
            Next

            If blnShowSummary Then
                Using frmSummary As New frmSummary
                    frmSummary.Log = slLog
                    frmSummary.ShowDialog()
                End Using
            End If

            Me.Close()
        Else
            ' On failure the form stays open so the message remains readable.
            lblStatus.Text = "Error!"
            lblOperation.Text = e.Error.Message
        End If
    End Sub

    ''' <summary>
    ''' Called on the worker thread; the percentage argument is unused because ProgressChanged
    ''' builds the display from the shared fields.
    ''' </summary>
    Public Sub UpdateProgress(ByVal intRecordIndex As Integer, ByVal intRecordCount As Integer)
        m_bwWorker.ReportProgress(0, New Status(intRecordIndex, intRecordCount))
    End Sub

    Private Sub m_bwWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_bwWorker.DoWork
        Dim slLog As New modSyncLog.SyncLog

        m_strCurrentStatus = "Syncing..."

        ' Only the four entity settings add to the total, while every step below advances the
        ' counter.
        m_intTotalSteps = 0
        m_intCurrentStep = 0

        If Settings.SyncCustomers <> clsSettings.SyncType.None Then
            m_intTotalSteps += 1
        End If

        If Settings.SyncSuppliers <> clsSettings.SyncType.None Then
            m_intTotalSteps += 1
        End If

        If Settings.SyncSales <> clsSettings.SyncType.None Then
            m_intTotalSteps += 1
        End If

        If Settings.SyncPurchases <> clsSettings.SyncType.None Then
            m_intTotalSteps += 1
        End If

        ' Steps run in this fixed order, each advancing the counter and posting a step-level
        ' report before its routine runs.
        If Settings.SyncCustomers = clsSettings.SyncType.ToRMS Then
            m_intCurrentStep += 1
            m_strCurrentOperation = "Syncing customers"
            UpdateProgress(0, 0)
            slLog.Entries.Add(SyncCustomersToRms(Me))
        End If

        If Settings.UseDefaultAccountType Then
            m_intCurrentStep += 1
            m_strCurrentOperation = "Applying default Customer Account Type"
            UpdateProgress(0, 0)
            Call MakeDefaultCustomerAccountType(Me)
        End If

        If Settings.SyncSuppliers = clsSettings.SyncType.ToRMS Then
            m_intCurrentStep += 1
            m_strCurrentOperation = "Syncing suppliers"
            UpdateProgress(0, 0)
            slLog.Entries.Add(SyncSuppliersToRms(Me))
        End If

        If Settings.SyncItems = clsSettings.SyncType.ToVALNEVIK Then
            m_intCurrentStep += 1
            m_strCurrentOperation = "Syncing items"
            UpdateProgress(0, 0)
            slLog.Entries.Add(SyncItemsToValnevik(Me))
        End If

        ' A Both setting runs two sales passes, each advancing the counter.
        If Settings.SyncSales = clsSettings.SyncType.ToVALNEVIK Or Settings.SyncSales = clsSettings.SyncType.Both Then
            m_intCurrentStep += 1
            m_strCurrentOperation = "Syncing sales from RMS to VALNEVIK"
            UpdateProgress(0, 0)
            slLog.Entries.Add(SyncSalesToValnevik(Me))
        End If

        If (Settings.SyncSales = clsSettings.SyncType.ToRMS Or Settings.SyncSales = clsSettings.SyncType.Both) Then
            m_intCurrentStep += 1
            m_strCurrentOperation = "Syncing sales from VALNEVIK to RMS"
            UpdateProgress(0, 0)
            slLog.Entries.Add(SyncSalesToRMS(Me))
        End If

        If Settings.IncludePayments Then
            m_intCurrentStep += 1
            m_strCurrentOperation = "Syncing Payment"
            UpdateProgress(0, 0)
            slLog.Entries.Add(SyncPaymentToValnevik(Me))
        End If

        If Settings.SyncPurchases = clsSettings.SyncType.ToVALNEVIK Then
            m_intCurrentStep += 1
            m_strCurrentOperation = "Syncing purchases"
            UpdateProgress(0, 0)
            slLog.Entries.Add(SyncPurchasesToValnevik(Me))
        End If

        ' Old logs are pruned before this run's log is saved. Both run here on the worker, so a
        ' database that fails them ends the run on the "Error!" path.
        Call modSyncLog.SyncLogDeleteOld()
        Call modSyncLog.SyncLocSave(slLog)

        ' Forces a full bar for the final report however many steps ran.
        m_intCurrentStep = m_intTotalSteps
        m_strCurrentStatus = "Complete!"
        m_strCurrentOperation = "Done"
        UpdateProgress(0, 0)

        ' Lets the final report render before DoWork returns and the completion handler closes the
        ' form.
        System.Threading.Thread.Sleep(500)

        e.Result = slLog
    End Sub
End Class
