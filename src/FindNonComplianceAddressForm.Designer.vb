<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindNonComplianceAddressForm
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
        Me.dgViolations = New System.Windows.Forms.DataGridView()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtViolationID = New System.Windows.Forms.TextBox()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.txtPIN = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtOwner = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSITEADDRESS = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.cboDueDate = New System.Windows.Forms.ComboBox()
        Me.rdoRelativeDate = New System.Windows.Forms.RadioButton()
        Me.rdoSpecificDate = New System.Windows.Forms.RadioButton()
        Me.txtAddressID = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.gpDueDate = New System.Windows.Forms.GroupBox()
        Me.cboLastAction = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboNonComplianceType = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtProject = New System.Windows.Forms.TextBox()
        CType(Me.dgViolations, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpDueDate.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgViolations
        '
        Me.dgViolations.AllowUserToAddRows = False
        Me.dgViolations.AllowUserToDeleteRows = False
        Me.dgViolations.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgViolations.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgViolations.Location = New System.Drawing.Point(1, 201)
        Me.dgViolations.Name = "dgViolations"
        Me.dgViolations.ReadOnly = True
        Me.dgViolations.RowTemplate.Height = 24
        Me.dgViolations.Size = New System.Drawing.Size(1120, 492)
        Me.dgViolations.TabIndex = 0
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(1002, 63)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(108, 37)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(21, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "ID"
        '
        'txtViolationID
        '
        Me.txtViolationID.Location = New System.Drawing.Point(16, 33)
        Me.txtViolationID.Name = "txtViolationID"
        Me.txtViolationID.Size = New System.Drawing.Size(65, 22)
        Me.txtViolationID.TabIndex = 3
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(876, 63)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(108, 37)
        Me.btnClear.TabIndex = 4
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'txtPIN
        '
        Me.txtPIN.Location = New System.Drawing.Point(739, 33)
        Me.txtPIN.Name = "txtPIN"
        Me.txtPIN.Size = New System.Drawing.Size(210, 22)
        Me.txtPIN.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(738, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 17)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "PIN"
        '
        'txtOwner
        '
        Me.txtOwner.Location = New System.Drawing.Point(87, 33)
        Me.txtOwner.Name = "txtOwner"
        Me.txtOwner.Size = New System.Drawing.Size(332, 22)
        Me.txtOwner.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(87, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 17)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "OWNER"
        '
        'txtSITEADDRESS
        '
        Me.txtSITEADDRESS.Location = New System.Drawing.Point(425, 33)
        Me.txtSITEADDRESS.Name = "txtSITEADDRESS"
        Me.txtSITEADDRESS.Size = New System.Drawing.Size(308, 22)
        Me.txtSITEADDRESS.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(422, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 17)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "SITE ADDRESS"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(661, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(127, 17)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "ACTIVITY STATUS"
        '
        'cboStatus
        '
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Location = New System.Drawing.Point(664, 83)
        Me.cboStatus.Name = "cboStatus"
        Me.cboStatus.Size = New System.Drawing.Size(188, 24)
        Me.cboStatus.TabIndex = 12
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(11, 46)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(329, 22)
        Me.DateTimePicker1.TabIndex = 13
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(13, 171)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(46, 17)
        Me.lblStatus.TabIndex = 15
        Me.lblStatus.Text = "status"
        '
        'cboDueDate
        '
        Me.cboDueDate.FormattingEnabled = True
        Me.cboDueDate.Location = New System.Drawing.Point(11, 46)
        Me.cboDueDate.Name = "cboDueDate"
        Me.cboDueDate.Size = New System.Drawing.Size(354, 24)
        Me.cboDueDate.TabIndex = 16
        '
        'rdoRelativeDate
        '
        Me.rdoRelativeDate.AutoSize = True
        Me.rdoRelativeDate.Location = New System.Drawing.Point(26, 23)
        Me.rdoRelativeDate.Name = "rdoRelativeDate"
        Me.rdoRelativeDate.Size = New System.Drawing.Size(80, 21)
        Me.rdoRelativeDate.TabIndex = 17
        Me.rdoRelativeDate.TabStop = True
        Me.rdoRelativeDate.Text = "Relative"
        Me.rdoRelativeDate.UseVisualStyleBackColor = True
        '
        'rdoSpecificDate
        '
        Me.rdoSpecificDate.AutoSize = True
        Me.rdoSpecificDate.Location = New System.Drawing.Point(121, 23)
        Me.rdoSpecificDate.Name = "rdoSpecificDate"
        Me.rdoSpecificDate.Size = New System.Drawing.Size(78, 21)
        Me.rdoSpecificDate.TabIndex = 18
        Me.rdoSpecificDate.TabStop = True
        Me.rdoSpecificDate.Text = "Specific"
        Me.rdoSpecificDate.UseVisualStyleBackColor = True
        '
        'txtAddressID
        '
        Me.txtAddressID.Location = New System.Drawing.Point(955, 33)
        Me.txtAddressID.Name = "txtAddressID"
        Me.txtAddressID.Size = New System.Drawing.Size(155, 22)
        Me.txtAddressID.TabIndex = 20
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(955, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(91, 17)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "ADDRESS ID"
        '
        'gpDueDate
        '
        Me.gpDueDate.Controls.Add(Me.cboDueDate)
        Me.gpDueDate.Controls.Add(Me.DateTimePicker1)
        Me.gpDueDate.Controls.Add(Me.rdoRelativeDate)
        Me.gpDueDate.Controls.Add(Me.rdoSpecificDate)
        Me.gpDueDate.Location = New System.Drawing.Point(16, 63)
        Me.gpDueDate.Name = "gpDueDate"
        Me.gpDueDate.Size = New System.Drawing.Size(371, 86)
        Me.gpDueDate.TabIndex = 21
        Me.gpDueDate.TabStop = False
        Me.gpDueDate.Text = "DueDate"
        '
        'cboLastAction
        '
        Me.cboLastAction.FormattingEnabled = True
        Me.cboLastAction.Location = New System.Drawing.Point(425, 83)
        Me.cboLastAction.Name = "cboLastAction"
        Me.cboLastAction.Size = New System.Drawing.Size(228, 24)
        Me.cboLastAction.TabIndex = 23
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(422, 63)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(148, 17)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "LAST ACTION TAKEN"
        '
        'cboNonComplianceType
        '
        Me.cboNonComplianceType.FormattingEnabled = True
        Me.cboNonComplianceType.Location = New System.Drawing.Point(425, 134)
        Me.cboNonComplianceType.Name = "cboNonComplianceType"
        Me.cboNonComplianceType.Size = New System.Drawing.Size(228, 24)
        Me.cboNonComplianceType.TabIndex = 25
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(422, 114)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(171, 17)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "NON COMPLIANCE TYPE"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(664, 114)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 17)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "PROJECT"
        '
        'txtProject
        '
        Me.txtProject.Location = New System.Drawing.Point(667, 134)
        Me.txtProject.Name = "txtProject"
        Me.txtProject.Size = New System.Drawing.Size(185, 22)
        Me.txtProject.TabIndex = 27
        '
        'FindNonComplianceAddressForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1123, 694)
        Me.Controls.Add(Me.txtProject)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cboNonComplianceType)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cboLastAction)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.gpDueDate)
        Me.Controls.Add(Me.txtAddressID)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cboStatus)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtSITEADDRESS)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtOwner)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtPIN)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.txtViolationID)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.dgViolations)
        Me.Name = "FindNonComplianceAddressForm"
        Me.Text = "Search Non Compliance Database"
        CType(Me.dgViolations, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpDueDate.ResumeLayout(False)
        Me.gpDueDate.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgViolations As System.Windows.Forms.DataGridView
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtViolationID As System.Windows.Forms.TextBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents txtPIN As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtOwner As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSITEADDRESS As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cboDueDate As System.Windows.Forms.ComboBox
    Friend WithEvents rdoRelativeDate As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSpecificDate As System.Windows.Forms.RadioButton
    Friend WithEvents txtAddressID As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents gpDueDate As System.Windows.Forms.GroupBox
    Friend WithEvents cboLastAction As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboNonComplianceType As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtProject As System.Windows.Forms.TextBox
End Class
