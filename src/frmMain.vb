''' <summary>
''' The main window: the saved sync runs, and the buttons that synchronise, show a run, export the
''' runs and open the configuration. Closing it ends the program.
''' </summary>
Public Class frmMain

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateRuns()
    End Sub

    ''' <summary>
    ''' Lists the saved runs, newest first. A database that cannot be read leaves the list empty
    ''' and says why below it.
    ''' </summary>
    Friend Sub PopulateRuns()
        Dim lviRun As ListViewItem
        Dim decTotal As Decimal?

        lvRuns.Items.Clear()
        lblStatus.Text = ""

        Try
            Using dtRuns As DataTable = clsDbMRS_Sync.GetDataTableWithTotal()
                For Each drRun As DataRow In dtRuns.Rows
                    lviRun = New ListViewItem(CDate(drRun("Timestamp")).ToString("yyyy/MM/dd HH:mm:ss"))
                    lviRun.SubItems.Add(drRun("MachineName").ToString)
                    lviRun.SubItems.Add(drRun("Operation").ToString)

                    decTotal = clsGeneralMethods.ParseDecimal(drRun("Total"))
                    lviRun.SubItems.Add(If(decTotal.HasValue, decTotal.Value.ToString("C"), ""))

                    lviRun.Tag = CInt(drRun("SyncID"))
                    lvRuns.Items.Add(lviRun)
                Next
            End Using
        Catch ex As Exception
            lblStatus.Text = "The saved runs could not be read: " & ex.Message
        End Try
    End Sub

    Private Sub butSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSync.Click
        Using frmSync As New frmSync
            frmSync.ShowDialog()
        End Using

        PopulateRuns()
    End Sub

    Private Sub butView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butView.Click, lvRuns.DoubleClick
        If lvRuns.SelectedItems.Count > 0 Then
            Using frmSummary As New frmSummary
                frmSummary.LoadSync(CInt(lvRuns.SelectedItems(0).Tag))
                frmSummary.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub butConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfig.Click
        OpenConfiguration(InputBox("Administrator password:", "Configuration"))
    End Sub

    ''' <summary>
    ''' Opens the configuration only for the administrator password; a wrong one gets a message.
    ''' </summary>
    Friend Sub OpenConfiguration(ByVal strPassword As String)
        If strPassword <> g_constAdminPass Then
            MsgBox("The password is not correct.", MsgBoxStyle.Exclamation, "Configuration")
            Exit Sub
        End If

        Using frmConfig As New frmConfig
            frmConfig.ShowDialog()
        End Using
    End Sub

    Private Sub butExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExport.Click
        Using sfdExport As New SaveFileDialog
            sfdExport.Filter = "CSV files (*.csv)|*.csv|All files (*.*)|*.*"
            sfdExport.FileName = "SyncRuns.csv"

            If sfdExport.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Try
                    ExportRuns(sfdExport.FileName)
                Catch ex As Exception
                    MsgBox("The runs could not be exported: " & ex.Message, MsgBoxStyle.Exclamation, "Export")
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Writes the listed runs to a CSV file, a header line first.
    ''' </summary>
    Friend Sub ExportRuns(ByVal strFileName As String)
        Using swFile As New IO.StreamWriter(strFileName, False)
            swFile.WriteLine(CompileCsvLine(chTimestamp.Text, chMachine.Text, chOperation.Text, chTotal.Text))

            For Each lviRun As ListViewItem In lvRuns.Items
                swFile.WriteLine(CompileCsvLine(lviRun.Text, lviRun.SubItems(1).Text, lviRun.SubItems(2).Text, lviRun.SubItems(3).Text))
            Next
        End Using
    End Sub

    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

End Class
