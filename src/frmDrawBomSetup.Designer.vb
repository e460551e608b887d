<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDrawBomSetup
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
	Public WithEvents txtValue As System.Windows.Forms.TextBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOk As System.Windows.Forms.Button
	Public WithEvents cmdRemove As System.Windows.Forms.Button
	Public WithEvents cmdAdd As System.Windows.Forms.Button
	Public WithEvents dLength As System.Windows.Forms.Label
	Public WithEvents lblBub As System.Windows.Forms.Label
	Public WithEvents txtWidth As System.Windows.Forms.TextBox
	Public WithEvents txtAttName As System.Windows.Forms.TextBox
	Public WithEvents cmdMod As System.Windows.Forms.Button
	Public WithEvents txtDesc As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lv As System.Windows.Forms.ListView
	Public WithEvents frameHeader As System.Windows.Forms.GroupBox
	Public WithEvents cmdModLst As System.Windows.Forms.Button
	Public WithEvents chkManualBubbles As System.Windows.Forms.CheckBox
	Public WithEvents txtZ As System.Windows.Forms.TextBox
	Public WithEvents txtY As System.Windows.Forms.TextBox
	Public WithEvents txtX As System.Windows.Forms.TextBox
	Public WithEvents Xlbl As System.Windows.Forms.Label
	Public WithEvents Ylbl As System.Windows.Forms.Label
	Public WithEvents ZXlbl As System.Windows.Forms.Label
	Public WithEvents cmdPick As System.Windows.Forms.Button
	Public WithEvents FrameBOM As System.Windows.Forms.GroupBox
	Public WithEvents lstView As System.Windows.Forms.ListView
	Public WithEvents CheckBoxBomOutPut As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtValue = New System.Windows.Forms.TextBox
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOk = New System.Windows.Forms.Button
		Me.frameHeader = New System.Windows.Forms.GroupBox
		Me.cmdRemove = New System.Windows.Forms.Button
		Me.cmdAdd = New System.Windows.Forms.Button
		Me.dLength = New System.Windows.Forms.Label
		Me.lblBub = New System.Windows.Forms.Label
		Me.txtWidth = New System.Windows.Forms.TextBox
		Me.txtAttName = New System.Windows.Forms.TextBox
		Me.cmdMod = New System.Windows.Forms.Button
		Me.txtDesc = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.lv = New System.Windows.Forms.ListView
		Me.cmdModLst = New System.Windows.Forms.Button
		Me.chkManualBubbles = New System.Windows.Forms.CheckBox
		Me.FrameBOM = New System.Windows.Forms.GroupBox
		Me.txtZ = New System.Windows.Forms.TextBox
		Me.txtY = New System.Windows.Forms.TextBox
		Me.txtX = New System.Windows.Forms.TextBox
		Me.Xlbl = New System.Windows.Forms.Label
		Me.Ylbl = New System.Windows.Forms.Label
		Me.ZXlbl = New System.Windows.Forms.Label
		Me.cmdPick = New System.Windows.Forms.Button
		Me.lstView = New System.Windows.Forms.ListView
		Me.CheckBoxBomOutPut = New System.Windows.Forms.CheckBox
		Me.frameHeader.SuspendLayout()
		Me.FrameBOM.SuspendLayout()
		Me.SuspendLayout()
		Me.txtValue.AcceptsReturn = True
		Me.txtValue.BackColor = System.Drawing.SystemColors.Window
		Me.txtValue.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtValue.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtValue.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtValue.Location = New System.Drawing.Point(8, 312)
		Me.txtValue.MaxLength = 0
		Me.txtValue.Name = "txtValue"
		Me.txtValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtValue.Size = New System.Drawing.Size(368, 20)
		Me.txtValue.TabIndex = 0
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(560, 342)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
		Me.cmdCancel.TabIndex = 2
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOk.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOk.Location = New System.Drawing.Point(480, 342)
		Me.cmdOk.Name = "cmdOk"
		Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOk.Size = New System.Drawing.Size(72, 24)
		Me.cmdOk.TabIndex = 1
		Me.cmdOk.Text = "Ok"
		Me.cmdOk.UseVisualStyleBackColor = False
		Me.frameHeader.BackColor = System.Drawing.SystemColors.Control
		Me.frameHeader.Controls.Add(Me.cmdRemove)
		Me.frameHeader.Controls.Add(Me.cmdAdd)
		Me.frameHeader.Controls.Add(Me.dLength)
		Me.frameHeader.Controls.Add(Me.lblBub)
		Me.frameHeader.Controls.Add(Me.txtWidth)
		Me.frameHeader.Controls.Add(Me.txtAttName)
		Me.frameHeader.Controls.Add(Me.cmdMod)
		Me.frameHeader.Controls.Add(Me.txtDesc)
		Me.frameHeader.Controls.Add(Me.Label1)
		Me.frameHeader.Controls.Add(Me.lv)
		Me.frameHeader.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frameHeader.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frameHeader.Location = New System.Drawing.Point(8, 3)
		Me.frameHeader.Name = "frameHeader"
		Me.frameHeader.Padding = New System.Windows.Forms.Padding(0)
		Me.frameHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frameHeader.Size = New System.Drawing.Size(624, 168)
		Me.frameHeader.TabIndex = 3
		Me.frameHeader.TabStop = False
		Me.frameHeader.Text = "Columns"
		Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRemove.Enabled = False
		Me.cmdRemove.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRemove.Location = New System.Drawing.Point(538, 48)
		Me.cmdRemove.Name = "cmdRemove"
		Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRemove.Size = New System.Drawing.Size(72, 24)
		Me.cmdRemove.TabIndex = 0
		Me.cmdRemove.Text = "Remove"
		Me.cmdRemove.UseVisualStyleBackColor = False
		Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAdd.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAdd.Location = New System.Drawing.Point(538, 16)
		Me.cmdAdd.Name = "cmdAdd"
		Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAdd.Size = New System.Drawing.Size(72, 24)
		Me.cmdAdd.TabIndex = 1
		Me.cmdAdd.Text = "Add"
		Me.cmdAdd.UseVisualStyleBackColor = False
		Me.dLength.AutoSize = True
		Me.dLength.BackColor = System.Drawing.SystemColors.Control
		Me.dLength.Cursor = System.Windows.Forms.Cursors.Default
		Me.dLength.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.dLength.ForeColor = System.Drawing.SystemColors.ControlText
		Me.dLength.Location = New System.Drawing.Point(10, 138)
		Me.dLength.Name = "dLength"
		Me.dLength.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.dLength.Size = New System.Drawing.Size(75, 14)
		Me.dLength.TabIndex = 2
		Me.dLength.Text = "Column Width:"
		Me.lblBub.AutoSize = True
		Me.lblBub.BackColor = System.Drawing.SystemColors.Control
		Me.lblBub.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBub.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBub.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblBub.Location = New System.Drawing.Point(10, 114)
		Me.lblBub.Name = "lblBub"
		Me.lblBub.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBub.Size = New System.Drawing.Size(81, 14)
		Me.lblBub.TabIndex = 3
		Me.lblBub.Text = "Attribute Name:"
		Me.txtWidth.AcceptsReturn = True
		Me.txtWidth.BackColor = System.Drawing.SystemColors.Window
		Me.txtWidth.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtWidth.Enabled = False
		Me.txtWidth.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtWidth.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtWidth.Location = New System.Drawing.Point(90, 138)
		Me.txtWidth.MaxLength = 0
		Me.txtWidth.Name = "txtWidth"
		Me.txtWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtWidth.Size = New System.Drawing.Size(120, 20)
		Me.txtWidth.TabIndex = 4
		Me.txtAttName.AcceptsReturn = True
		Me.txtAttName.BackColor = System.Drawing.SystemColors.Window
		Me.txtAttName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAttName.Enabled = False
		Me.txtAttName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAttName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAttName.Location = New System.Drawing.Point(90, 114)
		Me.txtAttName.MaxLength = 0
		Me.txtAttName.Name = "txtAttName"
		Me.txtAttName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAttName.Size = New System.Drawing.Size(264, 20)
		Me.txtAttName.TabIndex = 5
		Me.cmdMod.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMod.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMod.Enabled = False
		Me.cmdMod.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdMod.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMod.Location = New System.Drawing.Point(360, 88)
		Me.cmdMod.Name = "cmdMod"
		Me.cmdMod.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMod.Size = New System.Drawing.Size(72, 24)
		Me.cmdMod.TabIndex = 6
		Me.cmdMod.Text = "Modify"
		Me.cmdMod.UseVisualStyleBackColor = False
		Me.txtDesc.AcceptsReturn = True
		Me.txtDesc.BackColor = System.Drawing.SystemColors.Window
		Me.txtDesc.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDesc.Enabled = False
		Me.txtDesc.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDesc.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDesc.Location = New System.Drawing.Point(90, 90)
		Me.txtDesc.MaxLength = 0
		Me.txtDesc.Name = "txtDesc"
		Me.txtDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDesc.Size = New System.Drawing.Size(264, 20)
		Me.txtDesc.TabIndex = 7
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(10, 90)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(61, 14)
		Me.Label1.TabIndex = 8
		Me.Label1.Text = "Description"
		Me.lv.BackColor = System.Drawing.Color.White
		Me.lv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lv.Cursor = System.Windows.Forms.Cursors.Default
		Me.lv.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lv.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lv.Location = New System.Drawing.Point(10, 16)
		Me.lv.Name = "lv"
		Me.lv.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lv.Size = New System.Drawing.Size(520, 64)
		Me.lv.TabIndex = 9
		Me.lv.Text = "lv - ListView2"
		Me.lv.UseCompatibleStateImageBehavior = False
		Me.cmdModLst.BackColor = System.Drawing.SystemColors.Control
		Me.cmdModLst.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdModLst.Enabled = False
		Me.cmdModLst.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdModLst.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdModLst.Location = New System.Drawing.Point(384, 312)
		Me.cmdModLst.Name = "cmdModLst"
		Me.cmdModLst.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdModLst.Size = New System.Drawing.Size(72, 24)
		Me.cmdModLst.TabIndex = 4
		Me.cmdModLst.Text = "Modify"
		Me.cmdModLst.UseVisualStyleBackColor = False
		Me.chkManualBubbles.BackColor = System.Drawing.SystemColors.Control
		Me.chkManualBubbles.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkManualBubbles.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkManualBubbles.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkManualBubbles.Location = New System.Drawing.Point(8, 344)
		Me.chkManualBubbles.Name = "chkManualBubbles"
		Me.chkManualBubbles.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkManualBubbles.Size = New System.Drawing.Size(148, 23)
		Me.chkManualBubbles.TabIndex = 5
		Me.chkManualBubbles.Text = "Manually place bubbles"
		Me.chkManualBubbles.UseVisualStyleBackColor = False
		Me.FrameBOM.BackColor = System.Drawing.SystemColors.Control
		Me.FrameBOM.Controls.Add(Me.txtZ)
		Me.FrameBOM.Controls.Add(Me.txtY)
		Me.FrameBOM.Controls.Add(Me.txtX)
		Me.FrameBOM.Controls.Add(Me.Xlbl)
		Me.FrameBOM.Controls.Add(Me.Ylbl)
		Me.FrameBOM.Controls.Add(Me.ZXlbl)
		Me.FrameBOM.Controls.Add(Me.cmdPick)
		Me.FrameBOM.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FrameBOM.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameBOM.Location = New System.Drawing.Point(464, 176)
		Me.FrameBOM.Name = "FrameBOM"
		Me.FrameBOM.Padding = New System.Windows.Forms.Padding(0)
		Me.FrameBOM.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameBOM.Size = New System.Drawing.Size(160, 128)
		Me.FrameBOM.TabIndex = 6
		Me.FrameBOM.TabStop = False
		Me.FrameBOM.Text = "Bom Placement"
		Me.txtZ.AcceptsReturn = True
		Me.txtZ.BackColor = System.Drawing.SystemColors.Window
		Me.txtZ.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtZ.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtZ.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtZ.Location = New System.Drawing.Point(26, 72)
		Me.txtZ.MaxLength = 0
		Me.txtZ.Name = "txtZ"
		Me.txtZ.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtZ.Size = New System.Drawing.Size(128, 20)
		Me.txtZ.TabIndex = 0
		Me.txtY.AcceptsReturn = True
		Me.txtY.BackColor = System.Drawing.SystemColors.Window
		Me.txtY.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtY.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtY.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtY.Location = New System.Drawing.Point(26, 48)
		Me.txtY.MaxLength = 0
		Me.txtY.Name = "txtY"
		Me.txtY.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtY.Size = New System.Drawing.Size(128, 20)
		Me.txtY.TabIndex = 1
		Me.txtX.AcceptsReturn = True
		Me.txtX.BackColor = System.Drawing.SystemColors.Window
		Me.txtX.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtX.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtX.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtX.Location = New System.Drawing.Point(26, 24)
		Me.txtX.MaxLength = 0
		Me.txtX.Name = "txtX"
		Me.txtX.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtX.Size = New System.Drawing.Size(128, 20)
		Me.txtX.TabIndex = 2
		Me.Xlbl.AutoSize = True
		Me.Xlbl.BackColor = System.Drawing.SystemColors.Control
		Me.Xlbl.Cursor = System.Windows.Forms.Cursors.Default
		Me.Xlbl.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Xlbl.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Xlbl.Location = New System.Drawing.Point(10, 24)
		Me.Xlbl.Name = "Xlbl"
		Me.Xlbl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Xlbl.Size = New System.Drawing.Size(14, 14)
		Me.Xlbl.TabIndex = 3
		Me.Xlbl.Text = "X"
		Me.Ylbl.AutoSize = True
		Me.Ylbl.BackColor = System.Drawing.SystemColors.Control
		Me.Ylbl.Cursor = System.Windows.Forms.Cursors.Default
		Me.Ylbl.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Ylbl.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Ylbl.Location = New System.Drawing.Point(10, 48)
		Me.Ylbl.Name = "Ylbl"
		Me.Ylbl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Ylbl.Size = New System.Drawing.Size(15, 14)
		Me.Ylbl.TabIndex = 4
		Me.Ylbl.Text = "Y"
		Me.ZXlbl.AutoSize = True
		Me.ZXlbl.BackColor = System.Drawing.SystemColors.Control
		Me.ZXlbl.Cursor = System.Windows.Forms.Cursors.Default
		Me.ZXlbl.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ZXlbl.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ZXlbl.Location = New System.Drawing.Point(10, 72)
		Me.ZXlbl.Name = "ZXlbl"
		Me.ZXlbl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ZXlbl.Size = New System.Drawing.Size(14, 14)
		Me.ZXlbl.TabIndex = 5
		Me.ZXlbl.Text = "Z"
		Me.cmdPick.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPick.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPick.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPick.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPick.Location = New System.Drawing.Point(130, 96)
		Me.cmdPick.Name = "cmdPick"
		Me.cmdPick.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPick.Size = New System.Drawing.Size(24, 24)
		Me.cmdPick.TabIndex = 6
		Me.cmdPick.Text = "..."
		Me.cmdPick.UseVisualStyleBackColor = False
		Me.lstView.BackColor = System.Drawing.Color.White
		Me.lstView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lstView.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstView.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstView.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lstView.Location = New System.Drawing.Point(8, 192)
		Me.lstView.Name = "lstView"
		Me.lstView.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstView.Size = New System.Drawing.Size(448, 104)
		Me.lstView.TabIndex = 7
		Me.lstView.Text = "lstView - ListView2"
		Me.lstView.UseCompatibleStateImageBehavior = False
		Me.CheckBoxBomOutPut.BackColor = System.Drawing.SystemColors.Control
		Me.CheckBoxBomOutPut.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckBoxBomOutPut.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CheckBoxBomOutPut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckBoxBomOutPut.Location = New System.Drawing.Point(184, 344)
		Me.CheckBoxBomOutPut.Name = "CheckBoxBomOutPut"
		Me.CheckBoxBomOutPut.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckBoxBomOutPut.Size = New System.Drawing.Size(147, 23)
		Me.CheckBoxBomOutPut.TabIndex = 8
		Me.CheckBoxBomOutPut.Text = "Create ASCII Output File"
		Me.CheckBoxBomOutPut.UseVisualStyleBackColor = False
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(634, 369)
		Me.Controls.Add(Me.txtValue)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOk)
		Me.Controls.Add(Me.frameHeader)
		Me.Controls.Add(Me.cmdModLst)
		Me.Controls.Add(Me.chkManualBubbles)
		Me.Controls.Add(Me.FrameBOM)
		Me.Controls.Add(Me.lstView)
		Me.Controls.Add(Me.CheckBoxBomOutPut)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(3, 19)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmDrawBomSetup"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Draw Bom Setup"
		Me.frameHeader.ResumeLayout(False)
		Me.frameHeader.PerformLayout()
		Me.FrameBOM.ResumeLayout(False)
		Me.FrameBOM.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
