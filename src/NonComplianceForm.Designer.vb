<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NonComplianceForm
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
        Me.ViolationRecordControl1 = New TalriRia.ViolationRecordControl()
        Me.pnlActions = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnAddAction = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnTransfer = New System.Windows.Forms.Button()
        Me.btnDismiss = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ViolationRecordControl1
        '
        Me.ViolationRecordControl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ViolationRecordControl1.Location = New System.Drawing.Point(12, 6)
        Me.ViolationRecordControl1.Name = "ViolationRecordControl1"
        Me.ViolationRecordControl1.Size = New System.Drawing.Size(844, 305)
        Me.ViolationRecordControl1.TabIndex = 0
        '
        'pnlActions
        '
        Me.pnlActions.AutoScroll = True
        Me.pnlActions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlActions.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlActions.Location = New System.Drawing.Point(12, 317)
        Me.pnlActions.Name = "pnlActions"
        Me.pnlActions.Size = New System.Drawing.Size(875, 250)
        Me.pnlActions.TabIndex = 1
        Me.pnlActions.WrapContents = False
        '
        'btnAddAction
        '
        Me.btnAddAction.Location = New System.Drawing.Point(12, 573)
        Me.btnAddAction.Name = "btnAddAction"
        Me.btnAddAction.Size = New System.Drawing.Size(126, 38)
        Me.btnAddAction.TabIndex = 2
        Me.btnAddAction.Text = "Add Action"
        Me.btnAddAction.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(144, 573)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(126, 38)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnTransfer
        '
        Me.btnTransfer.Location = New System.Drawing.Point(276, 573)
        Me.btnTransfer.Name = "btnTransfer"
        Me.btnTransfer.Size = New System.Drawing.Size(126, 38)
        Me.btnTransfer.TabIndex = 4
        Me.btnTransfer.Text = "Transfer"
        Me.btnTransfer.UseVisualStyleBackColor = True
        '
        'btnDismiss
        '
        Me.btnDismiss.Location = New System.Drawing.Point(767, 573)
        Me.btnDismiss.Name = "btnDismiss"
        Me.btnDismiss.Size = New System.Drawing.Size(120, 38)
        Me.btnDismiss.TabIndex = 5
        Me.btnDismiss.Text = "Dismiss"
        Me.btnDismiss.UseVisualStyleBackColor = True
        '
        'NonComplianceForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(899, 623)
        Me.Controls.Add(Me.btnDismiss)
        Me.Controls.Add(Me.btnTransfer)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnAddAction)
        Me.Controls.Add(Me.pnlActions)
        Me.Controls.Add(Me.ViolationRecordControl1)
        Me.Name = "NonComplianceForm"
        Me.Text = "NonComplianceForm"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ViolationRecordControl1 As TalriRia.ViolationRecordControl
    Friend WithEvents pnlActions As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnAddAction As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnTransfer As System.Windows.Forms.Button
    Friend WithEvents btnDismiss As System.Windows.Forms.Button
End Class
