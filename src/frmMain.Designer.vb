<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvRuns = New System.Windows.Forms.ListView()
        Me.chTimestamp = New System.Windows.Forms.ColumnHeader()
        Me.chMachine = New System.Windows.Forms.ColumnHeader()
        Me.chOperation = New System.Windows.Forms.ColumnHeader()
        Me.chTotal = New System.Windows.Forms.ColumnHeader()
        Me.butSync = New System.Windows.Forms.Button()
        Me.butView = New System.Windows.Forms.Button()
        Me.butExport = New System.Windows.Forms.Button()
        Me.butConfig = New System.Windows.Forms.Button()
        Me.butClose = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lvRuns
        '
        Me.lvRuns.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvRuns.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chTimestamp, Me.chMachine, Me.chOperation, Me.chTotal})
        Me.lvRuns.FullRowSelect = True
        Me.lvRuns.HideSelection = False
        Me.lvRuns.Location = New System.Drawing.Point(12, 12)
        Me.lvRuns.MultiSelect = False
        Me.lvRuns.Name = "lvRuns"
        Me.lvRuns.Size = New System.Drawing.Size(520, 300)
        Me.lvRuns.TabIndex = 0
        Me.lvRuns.UseCompatibleStateImageBehavior = False
        Me.lvRuns.View = System.Windows.Forms.View.Details
        '
        'chTimestamp
        '
        Me.chTimestamp.Text = "Timestamp"
        Me.chTimestamp.Width = 140
        '
        'chMachine
        '
        Me.chMachine.Text = "Machine"
        Me.chMachine.Width = 110
        '
        'chOperation
        '
        Me.chOperation.Text = "Operation"
        Me.chOperation.Width = 150
        '
        'chTotal
        '
        Me.chTotal.Text = "Total"
        Me.chTotal.Width = 100
        '
        'butSync
        '
        Me.butSync.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butSync.Location = New System.Drawing.Point(544, 12)
        Me.butSync.Name = "butSync"
        Me.butSync.Size = New System.Drawing.Size(110, 30)
        Me.butSync.TabIndex = 1
        Me.butSync.Text = "&Synchronise"
        Me.butSync.UseVisualStyleBackColor = True
        '
        'butView
        '
        Me.butView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butView.Location = New System.Drawing.Point(544, 48)
        Me.butView.Name = "butView"
        Me.butView.Size = New System.Drawing.Size(110, 30)
        Me.butView.TabIndex = 2
        Me.butView.Text = "&View"
        Me.butView.UseVisualStyleBackColor = True
        '
        'butExport
        '
        Me.butExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butExport.Location = New System.Drawing.Point(544, 84)
        Me.butExport.Name = "butExport"
        Me.butExport.Size = New System.Drawing.Size(110, 30)
        Me.butExport.TabIndex = 3
        Me.butExport.Text = "&Export..."
        Me.butExport.UseVisualStyleBackColor = True
        '
        'butConfig
        '
        Me.butConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butConfig.Location = New System.Drawing.Point(544, 120)
        Me.butConfig.Name = "butConfig"
        Me.butConfig.Size = New System.Drawing.Size(110, 30)
        Me.butConfig.TabIndex = 4
        Me.butConfig.Text = "C&onfiguration..."
        Me.butConfig.UseVisualStyleBackColor = True
        '
        'butClose
        '
        Me.butClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butClose.Location = New System.Drawing.Point(544, 282)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(110, 30)
        Me.butClose.TabIndex = 5
        Me.butClose.Text = "&Close"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.Location = New System.Drawing.Point(12, 318)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(642, 13)
        Me.lblStatus.TabIndex = 6
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(666, 340)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.butClose)
        Me.Controls.Add(Me.butConfig)
        Me.Controls.Add(Me.butExport)
        Me.Controls.Add(Me.butView)
        Me.Controls.Add(Me.butSync)
        Me.Controls.Add(Me.lvRuns)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ValtaVio"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvRuns As System.Windows.Forms.ListView
    Friend WithEvents chTimestamp As System.Windows.Forms.ColumnHeader
    Friend WithEvents chMachine As System.Windows.Forms.ColumnHeader
    Friend WithEvents chOperation As System.Windows.Forms.ColumnHeader
    Friend WithEvents chTotal As System.Windows.Forms.ColumnHeader
    Friend WithEvents butSync As System.Windows.Forms.Button
    Friend WithEvents butView As System.Windows.Forms.Button
    Friend WithEvents butExport As System.Windows.Forms.Button
    Friend WithEvents butConfig As System.Windows.Forms.Button
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
End Class
