<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgressDlg
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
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
	Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Public WithEvents CancelBtn As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ProgressDlg))
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
		Me.CancelBtn = New System.Windows.Forms.Button
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Text = "Creating Offset Table ..."
		Me.ClientSize = New System.Drawing.Size(296, 85)
		Me.Location = New System.Drawing.Point(351, 366)
		Me.Icon = CType(resources.GetObject("ProgressDlg.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "ProgressDlg"
		Me.ProgressBar1.Size = New System.Drawing.Size(269, 21)
		Me.ProgressBar1.Location = New System.Drawing.Point(14, 11)
		Me.ProgressBar1.TabIndex = 1
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.CancelBtn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.CancelButton = Me.CancelBtn
		Me.CancelBtn.Text = "Cancel"
		Me.AcceptButton = Me.CancelBtn
		Me.CancelBtn.Size = New System.Drawing.Size(81, 25)
		Me.CancelBtn.Location = New System.Drawing.Point(108, 47)
		Me.CancelBtn.TabIndex = 0
		Me.CancelBtn.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CancelBtn.BackColor = System.Drawing.SystemColors.Control
		Me.CancelBtn.CausesValidation = True
		Me.CancelBtn.Enabled = True
		Me.CancelBtn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CancelBtn.Cursor = System.Windows.Forms.Cursors.Default
		Me.CancelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CancelBtn.TabStop = True
		Me.CancelBtn.Name = "CancelBtn"
		Me.Controls.Add(ProgressBar1)
		Me.Controls.Add(CancelBtn)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
