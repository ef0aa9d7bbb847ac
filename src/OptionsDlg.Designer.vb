<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsDlg
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		AddHandler Me.Load, AddressOf OptionsDlg_Load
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
	Public WithEvents cbStaSpacing As System.Windows.Forms.ComboBox
	Public WithEvents cbXSta0 As System.Windows.Forms.ComboBox
	Public WithEvents CmdAbout As System.Windows.Forms.Button
	Public WithEvents ThinWidth As System.Windows.Forms.TextBox
	Public WithEvents ThickWidth As System.Windows.Forms.TextBox
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents ZBL As System.Windows.Forms.TextBox
	Public WithEvents YCL As System.Windows.Forms.TextBox
	Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
	Public WithEvents _CurveList_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
	Public WithEvents _CurveList_ColumnHeader_2 As System.Windows.Forms.ColumnHeader
	Public WithEvents CurveList As System.Windows.Forms.ListView
	Public WithEvents _OutputOpt_0 As System.Windows.Forms.RadioButton
	Public WithEvents _OutputOpt_1 As System.Windows.Forms.RadioButton
	Public WithEvents _OutputOpt_2 As System.Windows.Forms.RadioButton
	Public WithEvents _OutputOpt_3 As System.Windows.Forms.RadioButton
	Public WithEvents _OutputOpt_4 As System.Windows.Forms.RadioButton
	Public WithEvents _OutputOpt_5 As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents _OffsetsToOpt_3 As System.Windows.Forms.RadioButton
	Public WithEvents _OffsetsToOpt_2 As System.Windows.Forms.RadioButton
	Public WithEvents _OffsetsToOpt_1 As System.Windows.Forms.RadioButton
	Public WithEvents _OffsetsToOpt_0 As System.Windows.Forms.RadioButton
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents StationSpacing As System.Windows.Forms.TextBox
	Public WithEvents XPosSta0 As System.Windows.Forms.TextBox
	Public WithEvents _UnitsOpt_1 As System.Windows.Forms.RadioButton
	Public WithEvents _UnitsOpt_0 As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents IDMsg As System.Windows.Forms.TextBox
	Public WithEvents CancelBtn As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Line2 As System.Windows.Forms.Label
	Public WithEvents Line1 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents OffsetsToOpt As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents OutputOpt As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents UnitsOpt As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
	Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
	Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
	Friend WithEvents PageSetup As System.Windows.Forms.Button
	Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents DecX As System.Windows.Forms.RadioButton
	Friend WithEvents IncX As System.Windows.Forms.RadioButton
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsDlg))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cbStaSpacing = New System.Windows.Forms.ComboBox
        Me.cbXSta0 = New System.Windows.Forms.ComboBox
        Me.CmdAbout = New System.Windows.Forms.Button
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.ThinWidth = New System.Windows.Forms.TextBox
        Me.ThickWidth = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.ZBL = New System.Windows.Forms.TextBox
        Me.YCL = New System.Windows.Forms.TextBox
        Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog
        Me.CurveList = New System.Windows.Forms.ListView
        Me._CurveList_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader
        Me._CurveList_ColumnHeader_2 = New System.Windows.Forms.ColumnHeader
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.PageSetup = New System.Windows.Forms.Button
        Me._OutputOpt_0 = New System.Windows.Forms.RadioButton
        Me._OutputOpt_1 = New System.Windows.Forms.RadioButton
        Me._OutputOpt_2 = New System.Windows.Forms.RadioButton
        Me._OutputOpt_3 = New System.Windows.Forms.RadioButton
        Me._OutputOpt_4 = New System.Windows.Forms.RadioButton
        Me._OutputOpt_5 = New System.Windows.Forms.RadioButton
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me._OffsetsToOpt_3 = New System.Windows.Forms.RadioButton
        Me._OffsetsToOpt_2 = New System.Windows.Forms.RadioButton
        Me._OffsetsToOpt_1 = New System.Windows.Forms.RadioButton
        Me._OffsetsToOpt_0 = New System.Windows.Forms.RadioButton
        Me.StationSpacing = New System.Windows.Forms.TextBox
        Me.XPosSta0 = New System.Windows.Forms.TextBox
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me._UnitsOpt_1 = New System.Windows.Forms.RadioButton
        Me._UnitsOpt_0 = New System.Windows.Forms.RadioButton
        Me.IDMsg = New System.Windows.Forms.TextBox
        Me.CancelBtn = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Line2 = New System.Windows.Forms.Label
        Me.Line1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.OffsetsToOpt = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.OutputOpt = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.UnitsOpt = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.IncX = New System.Windows.Forms.RadioButton
        Me.DecX = New System.Windows.Forms.RadioButton
        Me.Frame4.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.OffsetsToOpt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutputOpt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UnitsOpt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbStaSpacing
        '
        Me.cbStaSpacing.BackColor = System.Drawing.SystemColors.Window
        Me.cbStaSpacing.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbStaSpacing.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbStaSpacing.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbStaSpacing.Location = New System.Drawing.Point(204, 73)
        Me.cbStaSpacing.Name = "cbStaSpacing"
        Me.cbStaSpacing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbStaSpacing.Size = New System.Drawing.Size(80, 22)
        Me.cbStaSpacing.TabIndex = 7
        Me.cbStaSpacing.Text = "Combo1"
        '
        'cbXSta0
        '
        Me.cbXSta0.BackColor = System.Drawing.SystemColors.Window
        Me.cbXSta0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbXSta0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbXSta0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbXSta0.Location = New System.Drawing.Point(204, 47)
        Me.cbXSta0.Name = "cbXSta0"
        Me.cbXSta0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbXSta0.Size = New System.Drawing.Size(80, 22)
        Me.cbXSta0.TabIndex = 5
        Me.cbXSta0.Text = "Combo1"
        '
        'CmdAbout
        '
        Me.CmdAbout.BackColor = System.Drawing.SystemColors.Control
        Me.CmdAbout.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdAbout.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAbout.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdAbout.Location = New System.Drawing.Point(368, 645)
        Me.CmdAbout.Name = "CmdAbout"
        Me.CmdAbout.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAbout.Size = New System.Drawing.Size(81, 25)
        Me.CmdAbout.TabIndex = 20
        Me.CmdAbout.Text = "About ..."
        Me.CmdAbout.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.PageSetup)
        Me.Frame4.Controls.Add(Me.NumericUpDown2)
        Me.Frame4.Controls.Add(Me.NumericUpDown1)
        Me.Frame4.Controls.Add(Me.ThinWidth)
        Me.Frame4.Controls.Add(Me.ThickWidth)
        Me.Frame4.Controls.Add(Me.Label8)
        Me.Frame4.Controls.Add(Me.Label7)
        Me.Frame4.Enabled = False
        Me.Frame4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(19, 568)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(527, 58)
        Me.Frame4.TabIndex = 19
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Printed Output Options"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(280, 22)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(14, 20)
        Me.NumericUpDown2.TabIndex = 5
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(123, 22)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(14, 20)
        Me.NumericUpDown1.TabIndex = 2
        '
        'ThinWidth
        '
        Me.ThinWidth.AcceptsReturn = True
        Me.ThinWidth.BackColor = System.Drawing.SystemColors.Window
        Me.ThinWidth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ThinWidth.Enabled = False
        Me.ThinWidth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThinWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ThinWidth.Location = New System.Drawing.Point(252, 22)
        Me.ThinWidth.MaxLength = 0
        Me.ThinWidth.Name = "ThinWidth"
        Me.ThinWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ThinWidth.Size = New System.Drawing.Size(42, 20)
        Me.ThinWidth.TabIndex = 4
        '
        'ThickWidth
        '
        Me.ThickWidth.AcceptsReturn = True
        Me.ThickWidth.BackColor = System.Drawing.SystemColors.Window
        Me.ThickWidth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ThickWidth.Enabled = False
        Me.ThickWidth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThickWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ThickWidth.Location = New System.Drawing.Point(94, 22)
        Me.ThickWidth.MaxLength = 0
        Me.ThickWidth.Name = "ThickWidth"
        Me.ThickWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ThickWidth.Size = New System.Drawing.Size(42, 20)
        Me.ThickWidth.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Enabled = False
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(180, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(72, 14)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Thin line width"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Enabled = False
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(16, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(77, 14)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Thick line width"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ZBL
        '
        Me.ZBL.AcceptsReturn = True
        Me.ZBL.BackColor = System.Drawing.SystemColors.Window
        Me.ZBL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ZBL.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZBL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ZBL.Location = New System.Drawing.Point(407, 71)
        Me.ZBL.MaxLength = 0
        Me.ZBL.Name = "ZBL"
        Me.ZBL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ZBL.Size = New System.Drawing.Size(80, 20)
        Me.ZBL.TabIndex = 11
        '
        'YCL
        '
        Me.YCL.AcceptsReturn = True
        Me.YCL.BackColor = System.Drawing.SystemColors.Window
        Me.YCL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.YCL.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YCL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.YCL.Location = New System.Drawing.Point(407, 47)
        Me.YCL.MaxLength = 0
        Me.YCL.Name = "YCL"
        Me.YCL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.YCL.Size = New System.Drawing.Size(80, 20)
        Me.YCL.TabIndex = 9
        '
        'CurveList
        '
        Me.CurveList.BackColor = System.Drawing.SystemColors.Window
        Me.CurveList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._CurveList_ColumnHeader_1, Me._CurveList_ColumnHeader_2})
        Me.CurveList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CurveList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CurveList.GridLines = True
        Me.CurveList.LabelEdit = True
        Me.CurveList.Location = New System.Drawing.Point(16, 252)
        Me.CurveList.Name = "CurveList"
        Me.CurveList.Size = New System.Drawing.Size(533, 172)
        Me.CurveList.TabIndex = 16
        Me.CurveList.UseCompatibleStateImageBehavior = False
        Me.CurveList.View = System.Windows.Forms.View.Details
        '
        '_CurveList_ColumnHeader_1
        '
        Me._CurveList_ColumnHeader_1.Text = "Label for Table"
        Me._CurveList_ColumnHeader_1.Width = 249
        '
        '_CurveList_ColumnHeader_2
        '
        Me._CurveList_ColumnHeader_2.Text = "Name"
        Me._CurveList_ColumnHeader_2.Width = 280
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me._OutputOpt_0)
        Me.Frame3.Controls.Add(Me._OutputOpt_1)
        Me.Frame3.Controls.Add(Me._OutputOpt_2)
        Me.Frame3.Controls.Add(Me._OutputOpt_3)
        Me.Frame3.Controls.Add(Me._OutputOpt_4)
        Me.Frame3.Controls.Add(Me._OutputOpt_5)
        Me.Frame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(19, 452)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(527, 103)
        Me.Frame3.TabIndex = 18
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Output Options"
        '
        'PageSetup
        '
        Me.PageSetup.Enabled = False
        Me.PageSetup.Location = New System.Drawing.Point(371, 18)
        Me.PageSetup.Name = "PageSetup"
        Me.PageSetup.Size = New System.Drawing.Size(97, 26)
        Me.PageSetup.TabIndex = 6
        Me.PageSetup.Text = "Page Setup..."
        Me.PageSetup.UseVisualStyleBackColor = True
        '
        '_OutputOpt_0
        '
        Me._OutputOpt_0.BackColor = System.Drawing.SystemColors.Control
        Me._OutputOpt_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._OutputOpt_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OutputOpt_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OutputOpt.SetIndex(Me._OutputOpt_0, CType(0, Short))
        Me._OutputOpt_0.Location = New System.Drawing.Point(16, 24)
        Me._OutputOpt_0.Name = "_OutputOpt_0"
        Me._OutputOpt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OutputOpt_0.Size = New System.Drawing.Size(200, 18)
        Me._OutputOpt_0.TabIndex = 0
        Me._OutputOpt_0.TabStop = True
        Me._OutputOpt_0.Text = "Excel worksheet"
        Me._OutputOpt_0.UseVisualStyleBackColor = False
        '
        '_OutputOpt_1
        '
        Me._OutputOpt_1.BackColor = System.Drawing.SystemColors.Control
        Me._OutputOpt_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._OutputOpt_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OutputOpt_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OutputOpt.SetIndex(Me._OutputOpt_1, CType(1, Short))
        Me._OutputOpt_1.Location = New System.Drawing.Point(16, 48)
        Me._OutputOpt_1.Name = "_OutputOpt_1"
        Me._OutputOpt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OutputOpt_1.Size = New System.Drawing.Size(200, 18)
        Me._OutputOpt_1.TabIndex = 1
        Me._OutputOpt_1.TabStop = True
        Me._OutputOpt_1.Text = "Save text file"
        Me._OutputOpt_1.UseVisualStyleBackColor = False
        '
        '_OutputOpt_2
        '
        Me._OutputOpt_2.BackColor = System.Drawing.SystemColors.Control
        Me._OutputOpt_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._OutputOpt_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OutputOpt_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OutputOpt.SetIndex(Me._OutputOpt_2, CType(2, Short))
        Me._OutputOpt_2.Location = New System.Drawing.Point(16, 72)
        Me._OutputOpt_2.Name = "_OutputOpt_2"
        Me._OutputOpt_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OutputOpt_2.Size = New System.Drawing.Size(236, 18)
        Me._OutputOpt_2.TabIndex = 2
        Me._OutputOpt_2.TabStop = True
        Me._OutputOpt_2.Text = "Save text file formatted for tiled paper"
        Me._OutputOpt_2.UseVisualStyleBackColor = False
        '
        '_OutputOpt_3
        '
        Me._OutputOpt_3.BackColor = System.Drawing.SystemColors.Control
        Me._OutputOpt_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._OutputOpt_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OutputOpt_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OutputOpt.SetIndex(Me._OutputOpt_3, CType(3, Short))
        Me._OutputOpt_3.Location = New System.Drawing.Point(307, 24)
        Me._OutputOpt_3.Name = "_OutputOpt_3"
        Me._OutputOpt_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OutputOpt_3.Size = New System.Drawing.Size(200, 18)
        Me._OutputOpt_3.TabIndex = 3
        Me._OutputOpt_3.TabStop = True
        Me._OutputOpt_3.Text = "Save comma-delimited text file"
        Me._OutputOpt_3.UseVisualStyleBackColor = False
        '
        '_OutputOpt_4
        '
        Me._OutputOpt_4.BackColor = System.Drawing.SystemColors.Control
        Me._OutputOpt_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._OutputOpt_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OutputOpt_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OutputOpt.SetIndex(Me._OutputOpt_4, CType(4, Short))
        Me._OutputOpt_4.Location = New System.Drawing.Point(307, 48)
        Me._OutputOpt_4.Name = "_OutputOpt_4"
        Me._OutputOpt_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OutputOpt_4.Size = New System.Drawing.Size(200, 18)
        Me._OutputOpt_4.TabIndex = 4
        Me._OutputOpt_4.TabStop = True
        Me._OutputOpt_4.Text = "Save DXF file"
        Me._OutputOpt_4.UseVisualStyleBackColor = False
        '
        '_OutputOpt_5
        '
        Me._OutputOpt_5.BackColor = System.Drawing.SystemColors.Control
        Me._OutputOpt_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._OutputOpt_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OutputOpt_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OutputOpt.SetIndex(Me._OutputOpt_5, CType(5, Short))
        Me._OutputOpt_5.Location = New System.Drawing.Point(307, 72)
        Me._OutputOpt_5.Name = "_OutputOpt_5"
        Me._OutputOpt_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OutputOpt_5.Size = New System.Drawing.Size(111, 18)
        Me._OutputOpt_5.TabIndex = 5
        Me._OutputOpt_5.TabStop = True
        Me._OutputOpt_5.Text = "Print offset table"
        Me._OutputOpt_5.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me._OffsetsToOpt_3)
        Me.Frame2.Controls.Add(Me._OffsetsToOpt_2)
        Me.Frame2.Controls.Add(Me._OffsetsToOpt_1)
        Me.Frame2.Controls.Add(Me._OffsetsToOpt_0)
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(246, 104)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(155, 123)
        Me.Frame2.TabIndex = 13
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Offsets to"
        '
        '_OffsetsToOpt_3
        '
        Me._OffsetsToOpt_3.BackColor = System.Drawing.SystemColors.Control
        Me._OffsetsToOpt_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._OffsetsToOpt_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OffsetsToOpt_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OffsetsToOpt.SetIndex(Me._OffsetsToOpt_3, CType(3, Short))
        Me._OffsetsToOpt_3.Location = New System.Drawing.Point(16, 96)
        Me._OffsetsToOpt_3.Name = "_OffsetsToOpt_3"
        Me._OffsetsToOpt_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OffsetsToOpt_3.Size = New System.Drawing.Size(100, 18)
        Me._OffsetsToOpt_3.TabIndex = 3
        Me._OffsetsToOpt_3.TabStop = True
        Me._OffsetsToOpt_3.Text = "Unspecified"
        Me._OffsetsToOpt_3.UseVisualStyleBackColor = False
        '
        '_OffsetsToOpt_2
        '
        Me._OffsetsToOpt_2.BackColor = System.Drawing.SystemColors.Control
        Me._OffsetsToOpt_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._OffsetsToOpt_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OffsetsToOpt_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OffsetsToOpt.SetIndex(Me._OffsetsToOpt_2, CType(2, Short))
        Me._OffsetsToOpt_2.Location = New System.Drawing.Point(16, 72)
        Me._OffsetsToOpt_2.Name = "_OffsetsToOpt_2"
        Me._OffsetsToOpt_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OffsetsToOpt_2.Size = New System.Drawing.Size(113, 18)
        Me._OffsetsToOpt_2.TabIndex = 2
        Me._OffsetsToOpt_2.TabStop = True
        Me._OffsetsToOpt_2.Text = "Inside of frames"
        Me._OffsetsToOpt_2.UseVisualStyleBackColor = False
        '
        '_OffsetsToOpt_1
        '
        Me._OffsetsToOpt_1.BackColor = System.Drawing.SystemColors.Control
        Me._OffsetsToOpt_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._OffsetsToOpt_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OffsetsToOpt_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OffsetsToOpt.SetIndex(Me._OffsetsToOpt_1, CType(1, Short))
        Me._OffsetsToOpt_1.Location = New System.Drawing.Point(16, 48)
        Me._OffsetsToOpt_1.Name = "_OffsetsToOpt_1"
        Me._OffsetsToOpt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OffsetsToOpt_1.Size = New System.Drawing.Size(100, 18)
        Me._OffsetsToOpt_1.TabIndex = 1
        Me._OffsetsToOpt_1.TabStop = True
        Me._OffsetsToOpt_1.Text = "Inside of skin"
        Me._OffsetsToOpt_1.UseVisualStyleBackColor = False
        '
        '_OffsetsToOpt_0
        '
        Me._OffsetsToOpt_0.BackColor = System.Drawing.SystemColors.Control
        Me._OffsetsToOpt_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._OffsetsToOpt_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OffsetsToOpt_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OffsetsToOpt.SetIndex(Me._OffsetsToOpt_0, CType(0, Short))
        Me._OffsetsToOpt_0.Location = New System.Drawing.Point(16, 24)
        Me._OffsetsToOpt_0.Name = "_OffsetsToOpt_0"
        Me._OffsetsToOpt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OffsetsToOpt_0.Size = New System.Drawing.Size(100, 18)
        Me._OffsetsToOpt_0.TabIndex = 0
        Me._OffsetsToOpt_0.TabStop = True
        Me._OffsetsToOpt_0.Text = "Outside of skin"
        Me._OffsetsToOpt_0.UseVisualStyleBackColor = False
        '
        'StationSpacing
        '
        Me.StationSpacing.AcceptsReturn = True
        Me.StationSpacing.BackColor = System.Drawing.SystemColors.Window
        Me.StationSpacing.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.StationSpacing.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StationSpacing.ForeColor = System.Drawing.SystemColors.WindowText
        Me.StationSpacing.Location = New System.Drawing.Point(204, 73)
        Me.StationSpacing.MaxLength = 0
        Me.StationSpacing.Name = "StationSpacing"
        Me.StationSpacing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StationSpacing.Size = New System.Drawing.Size(80, 20)
        Me.StationSpacing.TabIndex = 8
        '
        'XPosSta0
        '
        Me.XPosSta0.AcceptsReturn = True
        Me.XPosSta0.BackColor = System.Drawing.SystemColors.Window
        Me.XPosSta0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.XPosSta0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XPosSta0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.XPosSta0.Location = New System.Drawing.Point(203, 47)
        Me.XPosSta0.MaxLength = 0
        Me.XPosSta0.Name = "XPosSta0"
        Me.XPosSta0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.XPosSta0.Size = New System.Drawing.Size(80, 20)
        Me.XPosSta0.TabIndex = 5
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me._UnitsOpt_1)
        Me.Frame1.Controls.Add(Me._UnitsOpt_0)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(421, 104)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(128, 83)
        Me.Frame1.TabIndex = 12
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Format"
        '
        '_UnitsOpt_1
        '
        Me._UnitsOpt_1.BackColor = System.Drawing.SystemColors.Control
        Me._UnitsOpt_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._UnitsOpt_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UnitsOpt_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UnitsOpt.SetIndex(Me._UnitsOpt_1, CType(1, Short))
        Me._UnitsOpt_1.Location = New System.Drawing.Point(16, 48)
        Me._UnitsOpt_1.Name = "_UnitsOpt_1"
        Me._UnitsOpt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._UnitsOpt_1.Size = New System.Drawing.Size(100, 18)
        Me._UnitsOpt_1.TabIndex = 1
        Me._UnitsOpt_1.TabStop = True
        Me._UnitsOpt_1.Text = "Ft-In-8ths"
        Me._UnitsOpt_1.UseVisualStyleBackColor = False
        '
        '_UnitsOpt_0
        '
        Me._UnitsOpt_0.BackColor = System.Drawing.SystemColors.Control
        Me._UnitsOpt_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._UnitsOpt_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UnitsOpt_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UnitsOpt.SetIndex(Me._UnitsOpt_0, CType(0, Short))
        Me._UnitsOpt_0.Location = New System.Drawing.Point(16, 24)
        Me._UnitsOpt_0.Name = "_UnitsOpt_0"
        Me._UnitsOpt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._UnitsOpt_0.Size = New System.Drawing.Size(100, 18)
        Me._UnitsOpt_0.TabIndex = 0
        Me._UnitsOpt_0.TabStop = True
        Me._UnitsOpt_0.Text = "Decimal"
        Me._UnitsOpt_0.UseVisualStyleBackColor = False
        '
        'IDMsg
        '
        Me.IDMsg.AcceptsReturn = True
        Me.IDMsg.BackColor = System.Drawing.SystemColors.Window
        Me.IDMsg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.IDMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IDMsg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.IDMsg.Location = New System.Drawing.Point(44, 13)
        Me.IDMsg.MaxLength = 0
        Me.IDMsg.Name = "IDMsg"
        Me.IDMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IDMsg.Size = New System.Drawing.Size(503, 20)
        Me.IDMsg.TabIndex = 3
        '
        'CancelBtn
        '
        Me.CancelBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CancelBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelBtn.Location = New System.Drawing.Point(242, 645)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelBtn.Size = New System.Drawing.Size(81, 25)
        Me.CancelBtn.TabIndex = 1
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = False
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(116, 645)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(81, 25)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(17, 230)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(532, 19)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Curves && Snakes with both heights and halfbreadths"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(291, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(110, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Z-position of baseline"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(291, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(110, 14)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Y-position of centerline"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Line2
        '
        Me.Line2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Line2.Location = New System.Drawing.Point(19, 437)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(527, 1)
        Me.Line2.TabIndex = 17
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Line1.Location = New System.Drawing.Point(19, 438)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(527, 1)
        Me.Line1.TabIndex = 40
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(20, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(178, 14)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Station spacing (model units)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(11, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(186, 14)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "X-position of Station 0 (model units)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(26, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Title"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DecX)
        Me.GroupBox1.Controls.Add(Me.IncX)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 104)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(210, 83)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Station Order"
        '
        'IncX
        '
        Me.IncX.AutoSize = True
        Me.IncX.Location = New System.Drawing.Point(16, 24)
        Me.IncX.Name = "IncX"
        Me.IncX.Size = New System.Drawing.Size(126, 18)
        Me.IncX.TabIndex = 0
        Me.IncX.TabStop = True
        Me.IncX.Text = "Increasing X-Position"
        Me.IncX.UseVisualStyleBackColor = True
        '
        'DecX
        '
        Me.DecX.AutoSize = True
        Me.DecX.Location = New System.Drawing.Point(16, 48)
        Me.DecX.Name = "DecX"
        Me.DecX.Size = New System.Drawing.Size(131, 18)
        Me.DecX.TabIndex = 1
        Me.DecX.TabStop = True
        Me.DecX.Text = "Decreasing X-Position"
        Me.DecX.UseVisualStyleBackColor = True
        '
        'OptionsDlg
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(566, 682)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cbStaSpacing)
        Me.Controls.Add(Me.cbXSta0)
        Me.Controls.Add(Me.CmdAbout)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.ZBL)
        Me.Controls.Add(Me.YCL)
        Me.Controls.Add(Me.CurveList)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.StationSpacing)
        Me.Controls.Add(Me.XPosSta0)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.IDMsg)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Line2)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(231, 180)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionsDlg"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Offset Table Options"
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.OffsetsToOpt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutputOpt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UnitsOpt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
