<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSummary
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
        Me.lvItems = New System.Windows.Forms.ListView
        Me.chAction = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.butClose = New System.Windows.Forms.Button
        Me.tcResults = New System.Windows.Forms.TabControl
        Me.tpResults = New System.Windows.Forms.TabPage
        Me.tpErrors = New System.Windows.Forms.TabPage
        Me.lvErrors = New System.Windows.Forms.ListView
        Me.lvOperations = New System.Windows.Forms.ListView
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Dim ColumnHeader1 As System.Windows.Forms.ColumnHeader
        Dim ColumnHeader2 As System.Windows.Forms.ColumnHeader
        Dim ColumnHeader3 As System.Windows.Forms.ColumnHeader
        Dim ColumnHeader5 As System.Windows.Forms.ColumnHeader
        Dim ColumnHeader6 As System.Windows.Forms.ColumnHeader
        Dim ColumnHeader7 As System.Windows.Forms.ColumnHeader
        Dim ColumnHeader8 As System.Windows.Forms.ColumnHeader
        Dim ColumnHeader9 As System.Windows.Forms.ColumnHeader
        Dim ColumnHeader16 As System.Windows.Forms.ColumnHeader
        ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        ColumnHeader16 = New System.Windows.Forms.ColumnHeader
        Me.tcResults.SuspendLayout()
        Me.tpResults.SuspendLayout()
        Me.tpErrors.SuspendLayout()
        Me.SuspendLayout()
        '
        'ColumnHeader1
        '
        ColumnHeader1.Text = "Invoice #"
        ColumnHeader1.Width = 131
        '
        'ColumnHeader2
        '
        ColumnHeader2.Text = "Company"
        ColumnHeader2.Width = 131
        '
        'ColumnHeader3
        '
        ColumnHeader3.Text = "P.O. Number"
        ColumnHeader3.Width = 167
        '
        'ColumnHeader5
        '
        ColumnHeader5.Text = "Total"
        ColumnHeader5.Width = 84
        '
        'ColumnHeader6
        '
        ColumnHeader6.Text = "Identifier"
        ColumnHeader6.Width = 150
        '
        'ColumnHeader7
        '
        ColumnHeader7.Text = "Error"
        ColumnHeader7.Width = 280
        '
        'ColumnHeader8
        '
        ColumnHeader8.Text = "Machine"
        ColumnHeader8.Width = 131
        '
        'ColumnHeader9
        '
        ColumnHeader9.Text = "Operation"
        ColumnHeader9.Width = 150
        '
        'ColumnHeader16
        '
        ColumnHeader16.Text = "Total"
        ColumnHeader16.Width = 167
        '
        'lvItems
        '
        Me.lvItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chAction, ColumnHeader1, ColumnHeader2, ColumnHeader3, ColumnHeader5})
        Me.lvItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvItems.FullRowSelect = True
        Me.lvItems.HideSelection = False
        Me.lvItems.Location = New System.Drawing.Point(3, 3)
        Me.lvItems.MultiSelect = False
        Me.lvItems.Name = "lvItems"
        Me.lvItems.Size = New System.Drawing.Size(618, 186)
        Me.lvItems.TabIndex = 8
        Me.lvItems.UseCompatibleStateImageBehavior = False
        Me.lvItems.View = System.Windows.Forms.View.Details
        '
        'chAction
        '
        Me.chAction.Text = "Action"
        Me.chAction.Width = 73
        '
        'butClose
        '
        Me.butClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.butClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.butClose.Location = New System.Drawing.Point(544, 344)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(100, 40)
        Me.butClose.TabIndex = 9
        Me.butClose.Text = "&Close"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'tcResults
        '
        Me.tcResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tcResults.Controls.Add(Me.tpResults)
        Me.tcResults.Controls.Add(Me.tpErrors)
        Me.tcResults.Location = New System.Drawing.Point(12, 120)
        Me.tcResults.Name = "tcResults"
        Me.tcResults.SelectedIndex = 0
        Me.tcResults.Size = New System.Drawing.Size(632, 218)
        Me.tcResults.TabIndex = 10
        '
        'tpResults
        '
        Me.tpResults.Controls.Add(Me.lvItems)
        Me.tpResults.Location = New System.Drawing.Point(4, 22)
        Me.tpResults.Name = "tpResults"
        Me.tpResults.Padding = New System.Windows.Forms.Padding(3)
        Me.tpResults.Size = New System.Drawing.Size(624, 192)
        Me.tpResults.TabIndex = 0
        Me.tpResults.Text = "Sync Results"
        Me.tpResults.UseVisualStyleBackColor = True
        '
        'tpErrors
        '
        Me.tpErrors.Controls.Add(Me.lvErrors)
        Me.tpErrors.Location = New System.Drawing.Point(4, 22)
        Me.tpErrors.Name = "tpErrors"
        Me.tpErrors.Padding = New System.Windows.Forms.Padding(3)
        Me.tpErrors.Size = New System.Drawing.Size(624, 192)
        Me.tpErrors.TabIndex = 1
        Me.tpErrors.Text = "Errors"
        Me.tpErrors.UseVisualStyleBackColor = True
        '
        'lvErrors
        '
        Me.lvErrors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {ColumnHeader6, ColumnHeader7})
        Me.lvErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvErrors.FullRowSelect = True
        Me.lvErrors.HideSelection = False
        Me.lvErrors.Location = New System.Drawing.Point(3, 3)
        Me.lvErrors.MultiSelect = False
        Me.lvErrors.Name = "lvErrors"
        Me.lvErrors.Size = New System.Drawing.Size(618, 186)
        Me.lvErrors.TabIndex = 11
        Me.lvErrors.UseCompatibleStateImageBehavior = False
        Me.lvErrors.View = System.Windows.Forms.View.Details
        '
        'lvOperations
        '
        Me.lvOperations.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvOperations.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, ColumnHeader8, ColumnHeader9, ColumnHeader16})
        Me.lvOperations.FullRowSelect = True
        Me.lvOperations.HideSelection = False
        Me.lvOperations.Location = New System.Drawing.Point(12, 12)
        Me.lvOperations.MultiSelect = False
        Me.lvOperations.Name = "lvOperations"
        Me.lvOperations.Size = New System.Drawing.Size(632, 102)
        Me.lvOperations.TabIndex = 11
        Me.lvOperations.UseCompatibleStateImageBehavior = False
        Me.lvOperations.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Timestamp"
        Me.ColumnHeader4.Width = 150
        '
        'frmSummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.butClose
        Me.ClientSize = New System.Drawing.Size(656, 396)
        Me.Controls.Add(Me.lvOperations)
        Me.Controls.Add(Me.tcResults)
        Me.Controls.Add(Me.butClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSummary"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Summary"
        Me.tcResults.ResumeLayout(False)
        Me.tpResults.ResumeLayout(False)
        Me.tpErrors.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvItems As System.Windows.Forms.ListView
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents chAction As System.Windows.Forms.ColumnHeader
    Friend WithEvents tcResults As System.Windows.Forms.TabControl
    Friend WithEvents tpResults As System.Windows.Forms.TabPage
    Friend WithEvents tpErrors As System.Windows.Forms.TabPage
    Friend WithEvents lvErrors As System.Windows.Forms.ListView
    Friend WithEvents lvOperations As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
End Class
