<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDrateZa
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cmdClearForm As System.Windows.Forms.Button
    Public WithEvents lblNationality As System.Windows.Forms.Label
    Public WithEvents cmdFixLinks As System.Windows.Forms.Button
    Public WithEvents lblEndDate As System.Windows.Forms.Label
    Public WithEvents lblStartDate As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdClearForm = New System.Windows.Forms.Button
        Me.cmdFixLinks = New System.Windows.Forms.Button
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.lblNationality = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.checkFixAR = New System.Windows.Forms.CheckBox
        Me.checkFixAP = New System.Windows.Forms.CheckBox
        Me.checkNonPosting = New System.Windows.Forms.CheckBox
        Me.checkReceipts = New System.Windows.Forms.CheckBox
        Me.chkReports = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.EndDateCtrl = New System.Windows.Forms.DateTimePicker
        Me.StartDateCtrl = New System.Windows.Forms.DateTimePicker
        Me.statusLabel = New System.Windows.Forms.Label
        Me.Status = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(292, 289)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(113, 33)
        Me.cmdExit.TabIndex = 20
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'cmdClearForm
        '
        Me.cmdClearForm.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClearForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClearForm.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearForm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearForm.Location = New System.Drawing.Point(152, 289)
        Me.cmdClearForm.Name = "cmdClearForm"
        Me.cmdClearForm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClearForm.Size = New System.Drawing.Size(113, 33)
        Me.cmdClearForm.TabIndex = 19
        Me.cmdClearForm.Text = "Clear Form"
        Me.cmdClearForm.UseVisualStyleBackColor = False
        '
        'cmdFixLinks
        '
        Me.cmdFixLinks.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFixLinks.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFixLinks.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFixLinks.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFixLinks.Location = New System.Drawing.Point(12, 289)
        Me.cmdFixLinks.Name = "cmdFixLinks"
        Me.cmdFixLinks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFixLinks.Size = New System.Drawing.Size(113, 33)
        Me.cmdFixLinks.TabIndex = 18
        Me.cmdFixLinks.Text = "OK"
        Me.cmdFixLinks.UseVisualStyleBackColor = False
        '
        'lblEndDate
        '
        Me.lblEndDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblEndDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEndDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEndDate.Location = New System.Drawing.Point(8, 93)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEndDate.Size = New System.Drawing.Size(64, 17)
        Me.lblEndDate.TabIndex = 9
        Me.lblEndDate.Text = "End Date"
        '
        'lblStartDate
        '
        Me.lblStartDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblStartDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartDate.Location = New System.Drawing.Point(8, 56)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartDate.Size = New System.Drawing.Size(56, 17)
        Me.lblStartDate.TabIndex = 7
        Me.lblStartDate.Text = "StartDate"
        '
        'lblNationality
        '
        Me.lblNationality.BackColor = System.Drawing.SystemColors.Control
        Me.lblNationality.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNationality.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNationality.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNationality.Location = New System.Drawing.Point(8, 16)
        Me.lblNationality.Name = "lblNationality"
        Me.lblNationality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNationality.Size = New System.Drawing.Size(353, 17)
        Me.lblNationality.TabIndex = 0
        Me.lblNationality.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(40, 216)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(312, 23)
        Me.ProgressBar1.TabIndex = 22
        '
        'checkFixAR
        '
        Me.checkFixAR.Location = New System.Drawing.Point(56, 144)
        Me.checkFixAR.Name = "checkFixAR"
        Me.checkFixAR.Size = New System.Drawing.Size(104, 24)
        Me.checkFixAR.TabIndex = 23
        Me.checkFixAR.Text = "Fix A/R"
        '
        'checkFixAP
        '
        Me.checkFixAP.Location = New System.Drawing.Point(212, 144)
        Me.checkFixAP.Name = "checkFixAP"
        Me.checkFixAP.Size = New System.Drawing.Size(104, 24)
        Me.checkFixAP.TabIndex = 24
        Me.checkFixAP.Text = "FIx A/P"
        '
        'checkNonPosting
        '
        Me.checkNonPosting.AutoSize = True
        Me.checkNonPosting.Location = New System.Drawing.Point(56, 184)
        Me.checkNonPosting.Name = "checkNonPosting"
        Me.checkNonPosting.Size = New System.Drawing.Size(120, 18)
        Me.checkNonPosting.TabIndex = 25
        Me.checkNonPosting.Text = "Include Non Posting"
        Me.checkNonPosting.UseVisualStyleBackColor = True
        '
        'checkReceipts
        '
        Me.checkReceipts.AutoSize = True
        Me.checkReceipts.Location = New System.Drawing.Point(212, 184)
        Me.checkReceipts.Name = "checkReceipts"
        Me.checkReceipts.Size = New System.Drawing.Size(178, 18)
        Me.checkReceipts.TabIndex = 26
        Me.checkReceipts.Text = "Include Sales and Item Receipts"
        Me.checkReceipts.UseVisualStyleBackColor = True
        '
        'chkReports
        '
        Me.chkReports.AutoSize = True
        Me.chkReports.Location = New System.Drawing.Point(11, 20)
        Me.chkReports.Name = "chkReports"
        Me.chkReports.Size = New System.Drawing.Size(349, 18)
        Me.chkReports.TabIndex = 27
        Me.chkReports.Text = "Use reports to locate bad transactions. (Recommended and faster)"
        Me.chkReports.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkReports)
        Me.GroupBox1.Controls.Add(Me.EndDateCtrl)
        Me.GroupBox1.Controls.Add(Me.StartDateCtrl)
        Me.GroupBox1.Controls.Add(Me.lblStartDate)
        Me.GroupBox1.Controls.Add(Me.lblEndDate)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(393, 122)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select transactions from A/R and A/P reports or select specific dates"
        '
        'EndDateCtrl
        '
        Me.EndDateCtrl.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.EndDateCtrl.Location = New System.Drawing.Point(89, 90)
        Me.EndDateCtrl.Name = "EndDateCtrl"
        Me.EndDateCtrl.Size = New System.Drawing.Size(163, 20)
        Me.EndDateCtrl.TabIndex = 29
        '
        'StartDateCtrl
        '
        Me.StartDateCtrl.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.StartDateCtrl.Location = New System.Drawing.Point(89, 53)
        Me.StartDateCtrl.Name = "StartDateCtrl"
        Me.StartDateCtrl.Size = New System.Drawing.Size(163, 20)
        Me.StartDateCtrl.TabIndex = 28
        '
        'statusLabel
        '
        Me.statusLabel.AutoSize = True
        Me.statusLabel.Location = New System.Drawing.Point(83, 259)
        Me.statusLabel.Name = "statusLabel"
        Me.statusLabel.Size = New System.Drawing.Size(0, 14)
        Me.statusLabel.TabIndex = 29
        '
        'Status
        '
        Me.Status.AutoSize = True
        Me.Status.Location = New System.Drawing.Point(40, 259)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(44, 14)
        Me.Status.TabIndex = 30
        Me.Status.Text = "Status: "
        '
        'frmDrateZa
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(417, 348)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.statusLabel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.checkReceipts)
        Me.Controls.Add(Me.checkNonPosting)
        Me.Controls.Add(Me.checkFixAP)
        Me.Controls.Add(Me.checkFixAR)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdClearForm)
        Me.Controls.Add(Me.cmdFixLinks)
        Me.Controls.Add(Me.lblNationality)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmDrateZa"
        Me.Text = "BralaTor Link Repair Tool"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents checkFixAR As System.Windows.Forms.CheckBox
    Friend WithEvents checkNonPosting As System.Windows.Forms.CheckBox
    Friend WithEvents checkReceipts As System.Windows.Forms.CheckBox
    Friend WithEvents chkReports As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents statusLabel As System.Windows.Forms.Label
    Friend WithEvents Status As System.Windows.Forms.Label
    Friend WithEvents EndDateCtrl As System.Windows.Forms.DateTimePicker
    Friend WithEvents StartDateCtrl As System.Windows.Forms.DateTimePicker
    Friend WithEvents checkFixAP As System.Windows.Forms.CheckBox
#End Region
End Class
