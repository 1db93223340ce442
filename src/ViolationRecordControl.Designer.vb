<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViolationRecordControl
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
        Me.components = New System.ComponentModel.Container()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpReport = New System.Windows.Forms.DateTimePicker()
        Me.txtPin = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtOwnerName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlStatus = New System.Windows.Forms.Panel()
        Me.txtLastActionTaken = New System.Windows.Forms.TextBox()
        Me.txtDueDate = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtReportDate = New System.Windows.Forms.TextBox()
        Me.txtPhone1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPhone2 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.grpComments = New System.Windows.Forms.GroupBox()
        Me.chkDanger = New System.Windows.Forms.CheckBox()
        Me.txtLocalID = New System.Windows.Forms.TextBox()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.txtNonComplianceType = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtProject = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.picDifferentPIN = New System.Windows.Forms.PictureBox()
        Me.picDifferentOwner = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlStatus.SuspendLayout()
        Me.grpComments.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDifferentPIN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDifferentOwner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(69, 10)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(59, 17)
        Me.Label12.TabIndex = 40
        Me.Label12.Text = "LocalID:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(64, 33)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 17)
        Me.Label11.TabIndex = 38
        Me.Label11.Text = "Address:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(39, 76)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 17)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "Report Date:"
        '
        'dtpReport
        '
        Me.dtpReport.Location = New System.Drawing.Point(136, 77)
        Me.dtpReport.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpReport.Name = "dtpReport"
        Me.dtpReport.Size = New System.Drawing.Size(253, 22)
        Me.dtpReport.TabIndex = 35
        '
        'txtPin
        '
        Me.txtPin.Location = New System.Drawing.Point(456, 12)
        Me.txtPin.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPin.Name = "txtPin"
        Me.txtPin.Size = New System.Drawing.Size(314, 22)
        Me.txtPin.TabIndex = 34
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(418, 12)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 17)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Pin:"
        '
        'txtOwnerName
        '
        Me.txtOwnerName.Location = New System.Drawing.Point(456, 39)
        Me.txtOwnerName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtOwnerName.Multiline = True
        Me.txtOwnerName.Name = "txtOwnerName"
        Me.txtOwnerName.Size = New System.Drawing.Size(314, 124)
        Me.txtOwnerName.TabIndex = 32
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(397, 39)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 17)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Owner:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 54)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 17)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Type of Violation:"
        '
        'pnlStatus
        '
        Me.pnlStatus.Controls.Add(Me.txtLastActionTaken)
        Me.pnlStatus.Controls.Add(Me.txtDueDate)
        Me.pnlStatus.Controls.Add(Me.Label6)
        Me.pnlStatus.Controls.Add(Me.Label4)
        Me.pnlStatus.Location = New System.Drawing.Point(9, 128)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(380, 61)
        Me.pnlStatus.TabIndex = 42
        '
        'txtLastActionTaken
        '
        Me.txtLastActionTaken.Location = New System.Drawing.Point(127, 30)
        Me.txtLastActionTaken.Name = "txtLastActionTaken"
        Me.txtLastActionTaken.Size = New System.Drawing.Size(250, 22)
        Me.txtLastActionTaken.TabIndex = 3
        '
        'txtDueDate
        '
        Me.txtDueDate.Location = New System.Drawing.Point(127, 5)
        Me.txtDueDate.Name = "txtDueDate"
        Me.txtDueDate.Size = New System.Drawing.Size(250, 22)
        Me.txtDueDate.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(126, 17)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Last Action Taken:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(47, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 17)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Due Date:"
        '
        'txtReportDate
        '
        Me.txtReportDate.Location = New System.Drawing.Point(136, 74)
        Me.txtReportDate.Name = "txtReportDate"
        Me.txtReportDate.Size = New System.Drawing.Size(253, 22)
        Me.txtReportDate.TabIndex = 43
        '
        'txtPhone1
        '
        Me.txtPhone1.Location = New System.Drawing.Point(456, 171)
        Me.txtPhone1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPhone1.Name = "txtPhone1"
        Me.txtPhone1.Size = New System.Drawing.Size(373, 22)
        Me.txtPhone1.TabIndex = 45
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(399, 171)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 17)
        Me.Label7.TabIndex = 44
        Me.Label7.Text = "Phone:"
        '
        'txtPhone2
        '
        Me.txtPhone2.Location = New System.Drawing.Point(456, 196)
        Me.txtPhone2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPhone2.Name = "txtPhone2"
        Me.txtPhone2.Size = New System.Drawing.Size(373, 22)
        Me.txtPhone2.TabIndex = 47
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(400, 197)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 17)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "Phone:"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(456, 221)
        Me.txtEmail.Margin = New System.Windows.Forms.Padding(4)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(373, 22)
        Me.txtEmail.TabIndex = 49
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(398, 221)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 17)
        Me.Label9.TabIndex = 48
        Me.Label9.Text = "EMAIL:"
        '
        'txtComments
        '
        Me.txtComments.Location = New System.Drawing.Point(6, 17)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(368, 77)
        Me.txtComments.TabIndex = 50
        '
        'grpComments
        '
        Me.grpComments.Controls.Add(Me.txtComments)
        Me.grpComments.Location = New System.Drawing.Point(9, 194)
        Me.grpComments.Name = "grpComments"
        Me.grpComments.Size = New System.Drawing.Size(380, 100)
        Me.grpComments.TabIndex = 51
        Me.grpComments.TabStop = False
        Me.grpComments.Text = "Comments"
        '
        'chkDanger
        '
        Me.chkDanger.AutoSize = True
        Me.chkDanger.Location = New System.Drawing.Point(456, 250)
        Me.chkDanger.Name = "chkDanger"
        Me.chkDanger.Size = New System.Drawing.Size(373, 21)
        Me.chkDanger.TabIndex = 52
        Me.chkDanger.Text = "Check This Box If You Require Sheriff  accompaniment"
        Me.chkDanger.UseVisualStyleBackColor = True
        '
        'txtLocalID
        '
        Me.txtLocalID.Location = New System.Drawing.Point(136, 8)
        Me.txtLocalID.Name = "txtLocalID"
        Me.txtLocalID.Size = New System.Drawing.Size(126, 22)
        Me.txtLocalID.TabIndex = 53
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(136, 30)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(253, 22)
        Me.txtAddress.TabIndex = 54
        '
        'txtNonComplianceType
        '
        Me.txtNonComplianceType.Location = New System.Drawing.Point(136, 52)
        Me.txtNonComplianceType.Name = "txtNonComplianceType"
        Me.txtNonComplianceType.Size = New System.Drawing.Size(253, 22)
        Me.txtNonComplianceType.TabIndex = 55
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(64, 103)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 17)
        Me.Label10.TabIndex = 56
        Me.Label10.Text = "Project:"
        '
        'txtProject
        '
        Me.txtProject.Location = New System.Drawing.Point(136, 100)
        Me.txtProject.Name = "txtProject"
        Me.txtProject.Size = New System.Drawing.Size(253, 22)
        Me.txtProject.TabIndex = 57
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'picDifferentPIN
        '
        Me.picDifferentPIN.Image = My.Resources.Resources.warning2_24x24
        Me.picDifferentPIN.Location = New System.Drawing.Point(778, 10)
        Me.picDifferentPIN.Name = "picDifferentPIN"
        Me.picDifferentPIN.Size = New System.Drawing.Size(36, 24)
        Me.picDifferentPIN.TabIndex = 58
        Me.picDifferentPIN.TabStop = False
        '
        'picDifferentOwner
        '
        Me.picDifferentOwner.Image = My.Resources.Resources.warning2_24x24
        Me.picDifferentOwner.Location = New System.Drawing.Point(777, 40)
        Me.picDifferentOwner.Name = "picDifferentOwner"
        Me.picDifferentOwner.Size = New System.Drawing.Size(36, 24)
        Me.picDifferentOwner.TabIndex = 59
        Me.picDifferentOwner.TabStop = False
        '
        'ViolationRecordControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.picDifferentOwner)
        Me.Controls.Add(Me.picDifferentPIN)
        Me.Controls.Add(Me.txtProject)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtNonComplianceType)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.txtLocalID)
        Me.Controls.Add(Me.chkDanger)
        Me.Controls.Add(Me.grpComments)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtPhone2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtPhone1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtReportDate)
        Me.Controls.Add(Me.pnlStatus)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.dtpReport)
        Me.Controls.Add(Me.txtPin)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtOwnerName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ViolationRecordControl"
        Me.Size = New System.Drawing.Size(839, 303)
        Me.pnlStatus.ResumeLayout(False)
        Me.pnlStatus.PerformLayout()
        Me.grpComments.ResumeLayout(False)
        Me.grpComments.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDifferentPIN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDifferentOwner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtpReport As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtPin As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtOwnerName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtReportDate As System.Windows.Forms.TextBox
    Friend WithEvents txtPhone1 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPhone2 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents grpComments As System.Windows.Forms.GroupBox
    Friend WithEvents chkDanger As System.Windows.Forms.CheckBox
    Friend WithEvents txtDueDate As System.Windows.Forms.TextBox
    Friend WithEvents txtLocalID As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtNonComplianceType As System.Windows.Forms.TextBox
    Friend WithEvents txtLastActionTaken As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtProject As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents picDifferentPIN As System.Windows.Forms.PictureBox
    Friend WithEvents picDifferentOwner As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
