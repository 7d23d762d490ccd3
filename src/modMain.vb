''' <summary>
''' Serves as the entry point. It allows one running instance through a named mutex, loads settings
''' (falling back to defaults and saving either way), and upgrades the database. It then shows the
''' main form modally until it closes.
''' </summary>
Module modMain

    Private m_mMutex As New System.Threading.Mutex(False, "ValtaVio")

    <STAThread()> _
    Public Sub Main()
        Application.EnableVisualStyles()

        ' A zero timeout tests ownership without blocking, and a second instance exits at once.
        If Not m_mMutex.WaitOne(TimeSpan.Zero, True) Then
            MsgBox("ValtaVio Tool is already running.", MsgBoxStyle.Exclamation, "Error")
            Exit Sub
        End If

        Try
            Settings = clsSettings.LoadSettings()
        Catch ex As Exception
            Settings = New clsSettings()
        End Try

        Settings.SaveSettings()

        Try
            Call DoUpgradeDatabase(Settings.RmsConnectionString, g_udUpgrades)
        Catch ex As Exception
            ' An upgrade failure is only reported, and startup continues to the main form.
            MsgBox("Failed to check/upgrade database. Please contact your software vendor." & vbNewLine & vbNewLine & "Exception: " & ex.GetType.ToString & vbNewLine & "Message: " & ex.Message, MsgBoxStyle.Critical, "Upgrade Error")
        End Try

        Try
            Using frmMain As New frmMain
                frmMain.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox("Error: " & ex.GetType.ToString & ": " & ex.Message, MsgBoxStyle.Exclamation, "ValtaVio")
        End Try

        m_mMutex.ReleaseMutex()
        m_mMutex = Nothing
    End Sub

End Module
