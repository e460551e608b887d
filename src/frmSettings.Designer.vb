<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		bInitialized = False
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		UserForm_Initialize()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents optIPS As System.Windows.Forms.RadioButton
    Public WithEvents OptAWWA As System.Windows.Forms.RadioButton
    Public WithEvents optCopper As System.Windows.Forms.RadioButton
    Public WithEvents optPressfit As System.Windows.Forms.RadioButton
    Public WithEvents optHDPE As System.Windows.Forms.RadioButton
	Public WithEvents frameModule As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents lblWgt As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents lstSize As System.Windows.Forms.ComboBox
    Public WithEvents txtLength As System.Windows.Forms.TextBox
	Public WithEvents lstDesc As System.Windows.Forms.ComboBox
	Public WithEvents txtPieceMark As System.Windows.Forms.TextBox
	Public WithEvents txtSortCode As System.Windows.Forms.TextBox
	Public WithEvents txtPieceMark2 As System.Windows.Forms.TextBox
	Public WithEvents txtUser2 As System.Windows.Forms.TextBox
	Public WithEvents txtUser3 As System.Windows.Forms.TextBox
	Public WithEvents txtUser1 As System.Windows.Forms.TextBox
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents txtUser4 As System.Windows.Forms.TextBox
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents txtWeight As System.Windows.Forms.TextBox
	Public WithEvents CommandButton6 As System.Windows.Forms.Button
	Public WithEvents CommandButton7 As System.Windows.Forms.Button
    Public WithEvents optMetric As System.Windows.Forms.RadioButton
    Public WithEvents optImperial As System.Windows.Forms.RadioButton
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents lstEndCond As System.Windows.Forms.ComboBox
	Public WithEvents lstServices As System.Windows.Forms.ComboBox
	Public WithEvents Label15 As System.Windows.Forms.Label
	Public WithEvents lblReadonlySort As System.Windows.Forms.Label
    Public WithEvents DetailsFrame As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.frameModule = New System.Windows.Forms.GroupBox()
        Me.optIPS = New System.Windows.Forms.RadioButton()
        Me.OptAWWA = New System.Windows.Forms.RadioButton()
        Me.optCopper = New System.Windows.Forms.RadioButton()
        Me.optPressfit = New System.Windows.Forms.RadioButton()
        Me.optHDPE = New System.Windows.Forms.RadioButton()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.DetailsFrame = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblWgt = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lstSize = New System.Windows.Forms.ComboBox()
        Me.txtLength = New System.Windows.Forms.TextBox()
        Me.lstDesc = New System.Windows.Forms.ComboBox()
        Me.txtPieceMark = New System.Windows.Forms.TextBox()
        Me.txtSortCode = New System.Windows.Forms.TextBox()
        Me.txtPieceMark2 = New System.Windows.Forms.TextBox()
        Me.txtUser2 = New System.Windows.Forms.TextBox()
        Me.txtUser3 = New System.Windows.Forms.TextBox()
        Me.txtUser1 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtUser4 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtWeight = New System.Windows.Forms.TextBox()
        Me.CommandButton6 = New System.Windows.Forms.Button()
        Me.CommandButton7 = New System.Windows.Forms.Button()
        Me.optMetric = New System.Windows.Forms.RadioButton()
        Me.optImperial = New System.Windows.Forms.RadioButton()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lstEndCond = New System.Windows.Forms.ComboBox()
        Me.lstServices = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblReadonlySort = New System.Windows.Forms.Label()
        Me.frameModule.SuspendLayout()
        Me.DetailsFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'frameModule
        '
        Me.frameModule.BackColor = System.Drawing.SystemColors.Control
        Me.frameModule.Controls.Add(Me.optIPS)
        Me.frameModule.Controls.Add(Me.OptAWWA)
        Me.frameModule.Controls.Add(Me.optCopper)
        Me.frameModule.Controls.Add(Me.optPressfit)
        Me.frameModule.Controls.Add(Me.optHDPE)
        Me.frameModule.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameModule.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameModule.Location = New System.Drawing.Point(16, 8)
        Me.frameModule.Name = "frameModule"
        Me.frameModule.Padding = New System.Windows.Forms.Padding(0)
        Me.frameModule.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frameModule.Size = New System.Drawing.Size(488, 56)
        Me.frameModule.TabIndex = 0
        Me.frameModule.TabStop = False
        Me.frameModule.Text = "Module"
        '
        'optIPS
        '
        Me.optIPS.BackColor = System.Drawing.SystemColors.Control
        Me.optIPS.Checked = True
        Me.optIPS.Cursor = System.Windows.Forms.Cursors.Default
        Me.optIPS.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIPS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIPS.Location = New System.Drawing.Point(14, 16)
        Me.optIPS.Name = "optIPS"
        Me.optIPS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optIPS.Size = New System.Drawing.Size(57, 24)
        Me.optIPS.TabIndex = 0
        Me.optIPS.TabStop = True
        Me.optIPS.Text = "IPS"
        Me.optIPS.UseVisualStyleBackColor = False
        '
        'OptAWWA
        '
        Me.OptAWWA.BackColor = System.Drawing.SystemColors.Control
        Me.OptAWWA.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptAWWA.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptAWWA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAWWA.Location = New System.Drawing.Point(85, 16)
        Me.OptAWWA.Name = "OptAWWA"
        Me.OptAWWA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptAWWA.Size = New System.Drawing.Size(68, 24)
        Me.OptAWWA.TabIndex = 1
        Me.OptAWWA.Text = "AWWA"
        Me.OptAWWA.UseVisualStyleBackColor = False
        '
        'optCopper
        '
        Me.optCopper.BackColor = System.Drawing.SystemColors.Control
        Me.optCopper.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCopper.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCopper.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCopper.Location = New System.Drawing.Point(167, 16)
        Me.optCopper.Name = "optCopper"
        Me.optCopper.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCopper.Size = New System.Drawing.Size(112, 24)
        Me.optCopper.TabIndex = 2
        Me.optCopper.Text = "Copper Tubing"
        Me.optCopper.UseVisualStyleBackColor = False
        '
        'optPressfit
        '
        Me.optPressfit.BackColor = System.Drawing.SystemColors.Control
        Me.optPressfit.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPressfit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPressfit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPressfit.Location = New System.Drawing.Point(293, 16)
        Me.optPressfit.Name = "optPressfit"
        Me.optPressfit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPressfit.Size = New System.Drawing.Size(82, 24)
        Me.optPressfit.TabIndex = 3
        Me.optPressfit.Text = "Pressfit"
        Me.optPressfit.UseVisualStyleBackColor = False
        '
        'optHDPE
        '
        Me.optHDPE.BackColor = System.Drawing.SystemColors.Control
        Me.optHDPE.Cursor = System.Windows.Forms.Cursors.Default
        Me.optHDPE.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optHDPE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optHDPE.Location = New System.Drawing.Point(389, 16)
        Me.optHDPE.Name = "optHDPE"
        Me.optHDPE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optHDPE.Size = New System.Drawing.Size(85, 24)
        Me.optHDPE.TabIndex = 4
        Me.optHDPE.Text = "HDPE"
        Me.optHDPE.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(520, 48)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(520, 16)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'DetailsFrame
        '
        Me.DetailsFrame.BackColor = System.Drawing.SystemColors.Control
        Me.DetailsFrame.Controls.Add(Me.Label2)
        Me.DetailsFrame.Controls.Add(Me.Label3)
        Me.DetailsFrame.Controls.Add(Me.Label4)
        Me.DetailsFrame.Controls.Add(Me.Label5)
        Me.DetailsFrame.Controls.Add(Me.Label6)
        Me.DetailsFrame.Controls.Add(Me.lblWgt)
        Me.DetailsFrame.Controls.Add(Me.Label8)
        Me.DetailsFrame.Controls.Add(Me.Label9)
        Me.DetailsFrame.Controls.Add(Me.lstSize)
        Me.DetailsFrame.Controls.Add(Me.txtLength)
        Me.DetailsFrame.Controls.Add(Me.lstDesc)
        Me.DetailsFrame.Controls.Add(Me.txtPieceMark)
        Me.DetailsFrame.Controls.Add(Me.txtSortCode)
        Me.DetailsFrame.Controls.Add(Me.txtPieceMark2)
        Me.DetailsFrame.Controls.Add(Me.txtUser2)
        Me.DetailsFrame.Controls.Add(Me.txtUser3)
        Me.DetailsFrame.Controls.Add(Me.txtUser1)
        Me.DetailsFrame.Controls.Add(Me.Label10)
        Me.DetailsFrame.Controls.Add(Me.Label11)
        Me.DetailsFrame.Controls.Add(Me.txtUser4)
        Me.DetailsFrame.Controls.Add(Me.Label12)
        Me.DetailsFrame.Controls.Add(Me.txtWeight)
        Me.DetailsFrame.Controls.Add(Me.CommandButton6)
        Me.DetailsFrame.Controls.Add(Me.CommandButton7)
        Me.DetailsFrame.Controls.Add(Me.optMetric)
        Me.DetailsFrame.Controls.Add(Me.optImperial)
        Me.DetailsFrame.Controls.Add(Me.Label14)
        Me.DetailsFrame.Controls.Add(Me.lstEndCond)
        Me.DetailsFrame.Controls.Add(Me.lstServices)
        Me.DetailsFrame.Controls.Add(Me.Label15)
        Me.DetailsFrame.Controls.Add(Me.lblReadonlySort)
        Me.DetailsFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailsFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DetailsFrame.Location = New System.Drawing.Point(16, 72)
        Me.DetailsFrame.Name = "DetailsFrame"
        Me.DetailsFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.DetailsFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DetailsFrame.Size = New System.Drawing.Size(488, 384)
        Me.DetailsFrame.TabIndex = 3
        Me.DetailsFrame.TabStop = False
        Me.DetailsFrame.Text = "Details"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(26, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(88, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Size:"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(26, 235)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Piece Marking:"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(26, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(88, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Length:"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(26, 312)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "User 1"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(218, 235)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(88, 16)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Piece Marking 2:"
        '
        'lblWgt
        '
        Me.lblWgt.AutoSize = True
        Me.lblWgt.BackColor = System.Drawing.SystemColors.Control
        Me.lblWgt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWgt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWgt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWgt.Location = New System.Drawing.Point(26, 192)
        Me.lblWgt.Name = "lblWgt"
        Me.lblWgt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWgt.Size = New System.Drawing.Size(43, 14)
        Me.lblWgt.TabIndex = 20
        Me.lblWgt.Text = "Weight:"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(26, 112)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(88, 16)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Description:"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(26, 276)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(88, 16)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Sort Code:"
        '
        'lstSize
        '
        Me.lstSize.BackColor = System.Drawing.SystemColors.Window
        Me.lstSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstSize.Location = New System.Drawing.Point(114, 24)
        Me.lstSize.Name = "lstSize"
        Me.lstSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstSize.Size = New System.Drawing.Size(96, 22)
        Me.lstSize.TabIndex = 3
        '
        'txtLength
        '
        Me.txtLength.AcceptsReturn = True
        Me.txtLength.BackColor = System.Drawing.SystemColors.Window
        Me.txtLength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLength.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLength.Location = New System.Drawing.Point(114, 64)
        Me.txtLength.MaxLength = 0
        Me.txtLength.Name = "txtLength"
        Me.txtLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLength.Size = New System.Drawing.Size(96, 20)
        Me.txtLength.TabIndex = 6
        '
        'lstDesc
        '
        Me.lstDesc.BackColor = System.Drawing.SystemColors.Window
        Me.lstDesc.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDesc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstDesc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDesc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDesc.Location = New System.Drawing.Point(114, 112)
        Me.lstDesc.Name = "lstDesc"
        Me.lstDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDesc.Size = New System.Drawing.Size(368, 22)
        Me.lstDesc.TabIndex = 7
        '
        'txtPieceMark
        '
        Me.txtPieceMark.AcceptsReturn = True
        Me.txtPieceMark.BackColor = System.Drawing.SystemColors.Window
        Me.txtPieceMark.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPieceMark.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPieceMark.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPieceMark.Location = New System.Drawing.Point(114, 231)
        Me.txtPieceMark.MaxLength = 0
        Me.txtPieceMark.Name = "txtPieceMark"
        Me.txtPieceMark.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPieceMark.Size = New System.Drawing.Size(96, 20)
        Me.txtPieceMark.TabIndex = 11
        '
        'txtSortCode
        '
        Me.txtSortCode.AcceptsReturn = True
        Me.txtSortCode.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.txtSortCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSortCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSortCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSortCode.Location = New System.Drawing.Point(114, 272)
        Me.txtSortCode.MaxLength = 0
        Me.txtSortCode.Name = "txtSortCode"
        Me.txtSortCode.ReadOnly = True
        Me.txtSortCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSortCode.Size = New System.Drawing.Size(96, 20)
        Me.txtSortCode.TabIndex = 13
        '
        'txtPieceMark2
        '
        Me.txtPieceMark2.AcceptsReturn = True
        Me.txtPieceMark2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPieceMark2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPieceMark2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPieceMark2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPieceMark2.Location = New System.Drawing.Point(306, 232)
        Me.txtPieceMark2.MaxLength = 0
        Me.txtPieceMark2.Name = "txtPieceMark2"
        Me.txtPieceMark2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPieceMark2.Size = New System.Drawing.Size(120, 20)
        Me.txtPieceMark2.TabIndex = 12
        '
        'txtUser2
        '
        Me.txtUser2.AcceptsReturn = True
        Me.txtUser2.BackColor = System.Drawing.SystemColors.Window
        Me.txtUser2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUser2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUser2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUser2.Location = New System.Drawing.Point(306, 312)
        Me.txtUser2.MaxLength = 0
        Me.txtUser2.Name = "txtUser2"
        Me.txtUser2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUser2.Size = New System.Drawing.Size(120, 20)
        Me.txtUser2.TabIndex = 15
        '
        'txtUser3
        '
        Me.txtUser3.AcceptsReturn = True
        Me.txtUser3.BackColor = System.Drawing.SystemColors.Window
        Me.txtUser3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUser3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUser3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUser3.Location = New System.Drawing.Point(114, 352)
        Me.txtUser3.MaxLength = 0
        Me.txtUser3.Name = "txtUser3"
        Me.txtUser3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUser3.Size = New System.Drawing.Size(96, 20)
        Me.txtUser3.TabIndex = 16
        '
        'txtUser1
        '
        Me.txtUser1.AcceptsReturn = True
        Me.txtUser1.BackColor = System.Drawing.SystemColors.Window
        Me.txtUser1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUser1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUser1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUser1.Location = New System.Drawing.Point(114, 312)
        Me.txtUser1.MaxLength = 0
        Me.txtUser1.Name = "txtUser1"
        Me.txtUser1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUser1.Size = New System.Drawing.Size(96, 20)
        Me.txtUser1.TabIndex = 14
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(26, 352)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(64, 16)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "User 3"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(226, 320)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(39, 14)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "User 2"
        '
        'txtUser4
        '
        Me.txtUser4.AcceptsReturn = True
        Me.txtUser4.BackColor = System.Drawing.SystemColors.Window
        Me.txtUser4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUser4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUser4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUser4.Location = New System.Drawing.Point(306, 352)
        Me.txtUser4.MaxLength = 0
        Me.txtUser4.Name = "txtUser4"
        Me.txtUser4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUser4.Size = New System.Drawing.Size(120, 20)
        Me.txtUser4.TabIndex = 17
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(226, 352)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(39, 14)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "User 4"
        '
        'txtWeight
        '
        Me.txtWeight.AcceptsReturn = True
        Me.txtWeight.BackColor = System.Drawing.SystemColors.Window
        Me.txtWeight.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWeight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWeight.Location = New System.Drawing.Point(114, 188)
        Me.txtWeight.MaxLength = 0
        Me.txtWeight.Name = "txtWeight"
        Me.txtWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWeight.Size = New System.Drawing.Size(96, 20)
        Me.txtWeight.TabIndex = 9
        '
        'CommandButton6
        '
        Me.CommandButton6.BackColor = System.Drawing.SystemColors.Control
        Me.CommandButton6.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandButton6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommandButton6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandButton6.Location = New System.Drawing.Point(282, 56)
        Me.CommandButton6.Name = "CommandButton6"
        Me.CommandButton6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandButton6.Size = New System.Drawing.Size(8, 0)
        Me.CommandButton6.TabIndex = 26
        Me.CommandButton6.Text = "CommandButton6"
        Me.CommandButton6.UseVisualStyleBackColor = False
        '
        'CommandButton7
        '
        Me.CommandButton7.BackColor = System.Drawing.SystemColors.Control
        Me.CommandButton7.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandButton7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommandButton7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandButton7.Location = New System.Drawing.Point(314, 32)
        Me.CommandButton7.Name = "CommandButton7"
        Me.CommandButton7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandButton7.Size = New System.Drawing.Size(0, 8)
        Me.CommandButton7.TabIndex = 27
        Me.CommandButton7.Text = "CommandButton7"
        Me.CommandButton7.UseVisualStyleBackColor = False
        '
        'optMetric
        '
        Me.optMetric.BackColor = System.Drawing.SystemColors.Control
        Me.optMetric.Cursor = System.Windows.Forms.Cursors.Default
        Me.optMetric.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMetric.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMetric.Location = New System.Drawing.Point(306, 32)
        Me.optMetric.Name = "optMetric"
        Me.optMetric.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optMetric.Size = New System.Drawing.Size(68, 24)
        Me.optMetric.TabIndex = 5
        Me.optMetric.Text = "Metric"
        Me.optMetric.UseVisualStyleBackColor = False
        '
        'optImperial
        '
        Me.optImperial.BackColor = System.Drawing.SystemColors.Control
        Me.optImperial.Checked = True
        Me.optImperial.Cursor = System.Windows.Forms.Cursors.Default
        Me.optImperial.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optImperial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImperial.Location = New System.Drawing.Point(234, 32)
        Me.optImperial.Name = "optImperial"
        Me.optImperial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optImperial.Size = New System.Drawing.Size(73, 24)
        Me.optImperial.TabIndex = 4
        Me.optImperial.TabStop = True
        Me.optImperial.Text = "Imperial"
        Me.optImperial.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(218, 191)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(72, 14)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "End Condition"
        '
        'lstEndCond
        '
        Me.lstEndCond.BackColor = System.Drawing.SystemColors.Window
        Me.lstEndCond.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstEndCond.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstEndCond.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstEndCond.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstEndCond.Location = New System.Drawing.Point(306, 188)
        Me.lstEndCond.Name = "lstEndCond"
        Me.lstEndCond.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstEndCond.Size = New System.Drawing.Size(120, 22)
        Me.lstEndCond.TabIndex = 10
        '
        'lstServices
        '
        Me.lstServices.BackColor = System.Drawing.SystemColors.Window
        Me.lstServices.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstServices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstServices.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstServices.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstServices.Location = New System.Drawing.Point(114, 151)
        Me.lstServices.Name = "lstServices"
        Me.lstServices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstServices.Size = New System.Drawing.Size(368, 22)
        Me.lstServices.TabIndex = 8
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(26, 152)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(44, 14)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "Service"
        '
        'lblReadonlySort
        '
        Me.lblReadonlySort.BackColor = System.Drawing.SystemColors.Control
        Me.lblReadonlySort.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReadonlySort.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReadonlySort.ForeColor = System.Drawing.Color.Gray
        Me.lblReadonlySort.Location = New System.Drawing.Point(218, 276)
        Me.lblReadonlySort.Name = "lblReadonlySort"
        Me.lblReadonlySort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReadonlySort.Size = New System.Drawing.Size(64, 16)
        Me.lblReadonlySort.TabIndex = 30
        Me.lblReadonlySort.Text = "(Read-Only)"
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(599, 466)
        Me.Controls.Add(Me.frameModule)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.DetailsFrame)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Quaretix Pipe Data"
        Me.TopMost = True
        Me.frameModule.ResumeLayout(False)
        Me.DetailsFrame.ResumeLayout(False)
        Me.DetailsFrame.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
