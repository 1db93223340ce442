<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViolationActionControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblAction = New System.Windows.Forms.Label()
        Me.lblActiondate = New System.Windows.Forms.Label()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblDueDate = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblAction
        '
        Me.lblAction.AutoSize = True
        Me.lblAction.Location = New System.Drawing.Point(209, 2)
        Me.lblAction.Name = "lblAction"
        Me.lblAction.Size = New System.Drawing.Size(51, 17)
        Me.lblAction.TabIndex = 0
        Me.lblAction.Text = "Action:"
        '
        'lblActiondate
        '
        Me.lblActiondate.AutoSize = True
        Me.lblActiondate.Location = New System.Drawing.Point(209, 56)
        Me.lblActiondate.Name = "lblActiondate"
        Me.lblActiondate.Size = New System.Drawing.Size(42, 17)
        Me.lblActiondate.TabIndex = 2
        Me.lblActiondate.Text = "Date:"
        '
        'txtComments
        '
        Me.txtComments.Location = New System.Drawing.Point(454, 25)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(384, 61)
        Me.txtComments.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(451, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 17)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Comments:"
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(209, 28)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(79, 17)
        Me.lblUserName.TabIndex = 6
        Me.lblUserName.Text = "UserName:"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(41, 11)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(54, 19)
        Me.lblStatus.TabIndex = 9
        Me.lblStatus.Text = "Status"
        '
        'lblDueDate
        '
        Me.lblDueDate.AutoSize = True
        Me.lblDueDate.Location = New System.Drawing.Point(42, 56)
        Me.lblDueDate.Name = "lblDueDate"
        Me.lblDueDate.Size = New System.Drawing.Size(42, 17)
        Me.lblDueDate.TabIndex = 10
        Me.lblDueDate.Text = "Date:"
        '
        'ViolationActionControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblDueDate)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblUserName)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblActiondate)
        Me.Controls.Add(Me.lblAction)
        Me.Name = "ViolationActionControl"
        Me.Size = New System.Drawing.Size(856, 95)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAction As System.Windows.Forms.Label
    Friend WithEvents lblActiondate As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblDueDate As System.Windows.Forms.Label

End Class
