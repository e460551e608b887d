<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmToolBar
	Inherits System.Windows.Forms.Form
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
	Public WithEvents cmdRunBom As System.Windows.Forms.Button
	Public WithEvents cdmDragBubble As System.Windows.Forms.Button
	Public WithEvents cmdDrawPipe As System.Windows.Forms.Button
	Public WithEvents cmdEditPipe As System.Windows.Forms.Button
	Public WithEvents cmdProps As System.Windows.Forms.Button
	Public WithEvents cmdBreakPipe As System.Windows.Forms.Button
	Public WithEvents cmdDone As System.Windows.Forms.Button
	Public WithEvents cmdMendPipe As System.Windows.Forms.Button
	Public WithEvents cmdBom As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdRunBom = New System.Windows.Forms.Button
		Me.cdmDragBubble = New System.Windows.Forms.Button
		Me.cmdDrawPipe = New System.Windows.Forms.Button
		Me.cmdEditPipe = New System.Windows.Forms.Button
		Me.cmdProps = New System.Windows.Forms.Button
		Me.cmdBreakPipe = New System.Windows.Forms.Button
		Me.cmdDone = New System.Windows.Forms.Button
		Me.cmdMendPipe = New System.Windows.Forms.Button
		Me.cmdBom = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'cmdRunBom
		'
		Me.cmdRunBom.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRunBom.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRunBom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRunBom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRunBom.Location = New System.Drawing.Point(384, 8)
		Me.cmdRunBom.Name = "cmdRunBom"
		Me.cmdRunBom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRunBom.Size = New System.Drawing.Size(72, 27)
		Me.cmdRunBom.TabIndex = 2
		Me.cmdRunBom.Text = "Run BOM"
		Me.cmdRunBom.UseVisualStyleBackColor = False
		'
		'cdmDragBubble
		'
		Me.cdmDragBubble.BackColor = System.Drawing.SystemColors.Control
		Me.cdmDragBubble.Cursor = System.Windows.Forms.Cursors.Default
		Me.cdmDragBubble.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cdmDragBubble.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cdmDragBubble.Location = New System.Drawing.Point(456, 8)
		Me.cdmDragBubble.Name = "cdmDragBubble"
		Me.cdmDragBubble.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cdmDragBubble.Size = New System.Drawing.Size(78, 27)
		Me.cdmDragBubble.TabIndex = 3
		Me.cdmDragBubble.Text = "Drag Bubble"
		Me.cdmDragBubble.UseVisualStyleBackColor = False
		'
		'cmdDrawPipe
		'
		Me.cmdDrawPipe.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDrawPipe.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDrawPipe.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDrawPipe.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDrawPipe.Location = New System.Drawing.Point(8, 8)
		Me.cmdDrawPipe.Name = "cmdDrawPipe"
		Me.cmdDrawPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDrawPipe.Size = New System.Drawing.Size(72, 27)
		Me.cmdDrawPipe.TabIndex = 0
		Me.cmdDrawPipe.Text = "Draw Pipe"
		Me.cmdDrawPipe.UseVisualStyleBackColor = False
		'
		'cmdEditPipe
		'
		Me.cmdEditPipe.BackColor = System.Drawing.SystemColors.Control
		Me.cmdEditPipe.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdEditPipe.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdEditPipe.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdEditPipe.Location = New System.Drawing.Point(80, 8)
		Me.cmdEditPipe.Name = "cmdEditPipe"
		Me.cmdEditPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdEditPipe.Size = New System.Drawing.Size(72, 27)
		Me.cmdEditPipe.TabIndex = 1
		Me.cmdEditPipe.Text = "Edit Pipe"
		Me.cmdEditPipe.UseVisualStyleBackColor = False
		'
		'cmdProps
		'
		Me.cmdProps.BackColor = System.Drawing.SystemColors.Control
		Me.cmdProps.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdProps.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdProps.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdProps.Location = New System.Drawing.Point(296, 8)
		Me.cmdProps.Name = "cmdProps"
		Me.cmdProps.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdProps.Size = New System.Drawing.Size(72, 27)
		Me.cmdProps.TabIndex = 4
		Me.cmdProps.Text = "Properties"
		Me.cmdProps.UseVisualStyleBackColor = False
		'
		'cmdBreakPipe
		'
		Me.cmdBreakPipe.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBreakPipe.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBreakPipe.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBreakPipe.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBreakPipe.Location = New System.Drawing.Point(152, 8)
		Me.cmdBreakPipe.Name = "cmdBreakPipe"
		Me.cmdBreakPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBreakPipe.Size = New System.Drawing.Size(72, 27)
		Me.cmdBreakPipe.TabIndex = 5
		Me.cmdBreakPipe.Text = "Break Pipe"
		Me.cmdBreakPipe.UseVisualStyleBackColor = False
		'
		'cmdDone
		'
		Me.cmdDone.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDone.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDone.Location = New System.Drawing.Point(608, 8)
		Me.cmdDone.Name = "cmdDone"
		Me.cmdDone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDone.Size = New System.Drawing.Size(72, 27)
		Me.cmdDone.TabIndex = 6
		Me.cmdDone.Text = "Done"
		Me.cmdDone.UseVisualStyleBackColor = False
		'
		'cmdMendPipe
		'
		Me.cmdMendPipe.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMendPipe.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMendPipe.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdMendPipe.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMendPipe.Location = New System.Drawing.Point(224, 8)
		Me.cmdMendPipe.Name = "cmdMendPipe"
		Me.cmdMendPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMendPipe.Size = New System.Drawing.Size(72, 27)
		Me.cmdMendPipe.TabIndex = 7
		Me.cmdMendPipe.Text = "Mend Pipe"
		Me.cmdMendPipe.UseVisualStyleBackColor = False
		'
		'cmdBom
		'
		Me.cmdBom.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBom.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBom.Location = New System.Drawing.Point(534, 8)
		Me.cmdBom.Name = "cmdBom"
		Me.cmdBom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBom.Size = New System.Drawing.Size(72, 27)
		Me.cmdBom.TabIndex = 8
		Me.cmdBom.Text = "Erase BOM"
		Me.cmdBom.UseVisualStyleBackColor = False
		'
		'frmToolBar
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(684, 38)
		Me.Controls.Add(Me.cmdRunBom)
		Me.Controls.Add(Me.cdmDragBubble)
		Me.Controls.Add(Me.cmdDrawPipe)
		Me.Controls.Add(Me.cmdEditPipe)
		Me.Controls.Add(Me.cmdProps)
		Me.Controls.Add(Me.cmdBreakPipe)
		Me.Controls.Add(Me.cmdDone)
		Me.Controls.Add(Me.cmdMendPipe)
		Me.Controls.Add(Me.cmdBom)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(3, 19)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmToolBar"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Quaretix Utilities"
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
