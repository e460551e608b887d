' Lets the user define the BOM table columns in the details-view list lv, where each header's Text
' holds the caption, Name the attribute name and Tag the width string. Clicking a header loads it
' into the edit boxes and records its index in iLastColumnIndex. Modify and Remove act on that
' index, and ClearValues resets it to -1. OK and point picking both write the columns to an ini
' file under a [Fields] section and reload them into oColumns. A second list, lstView, edits row
' values, and a row Tag of "N" demands numeric input.
Option Explicit On

Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices

Friend Class frmDrawBomSetup
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Filled by SaveColumns from the rewritten ini section, so it reflects lv only after OK or a
    ''' point pick.
    ''' </summary>
    Public oColumns As Collection
    ''' <summary>
    ''' Holds -1 when no header is selected, which makes Modify and Remove do nothing.
    ''' </summary>
    Dim iLastColumnIndex As Short
    Public bok As Boolean
    Dim sType As String
    Public frmAddItem As New frmAddItem

    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            Return CType(Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument), AcadDocument)
        End Get
    End Property
	''' <summary>
	''' Gets caption, attribute name and width from a fresh frmAddItem shown modally, then appends
	''' them as a new header.
	''' </summary>
	Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
		Dim sAttName As String
		Dim sDesc As String
		Dim sWidth As String
		Dim tmpColumn As ColumnHeader

		On Error GoTo cmdAdd_Error


		ClearValues()
		frmAddItem = New frmAddItem
		frmAddItem.ShowDialog()

		If frmAddItem.bok Then
			sDesc = frmAddItem.txtDesc.Text
			sAttName = frmAddItem.txtAttName.Text
			sWidth = frmAddItem.txtWidth.Text
		End If


		frmAddItem.Close()


		' A cancelled dialog leaves all three strings unassigned with a length of 0, so
		' cancelling, like leaving any field blank, adds nothing.
		If Len(sDesc) = 0 Or Len(sAttName) = 0 Or Len(sWidth) = 0 Then Exit Sub


		' The 100-pixel width only affects display; the BOM width travels in Tag.
		tmpColumn = lv.Columns.Add(sDesc, 100)

		tmpColumn.Tag = sWidth
		tmpColumn.Name = sAttName

		Exit Sub
cmdAdd_Error:

		MsgBox(Err.Description)
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		bok = False
		Me.Hide()
	End Sub

	''' <summary>
	''' Writes the edit boxes back into the header picked last, then clears the selection.
	''' </summary>
	Private Sub cmdMod_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMod.Click
		On Error GoTo cmdMod_Click_Error
		If iLastColumnIndex = -1 Then Exit Sub
		lv.Columns(iLastColumnIndex).Text = txtDesc.Text
		lv.Columns(iLastColumnIndex).Tag = txtWidth.Text
		lv.Columns(iLastColumnIndex).Name = txtAttName.Text
		ClearValues()


		Exit Sub
cmdMod_Click_Error:

		MsgBox(Err.Description)
	End Sub

	Private Sub cmdModLst_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdModLst.Click
		If lstView.SelectedItems.Count > 0 Then
			' SubItems(1) is the value column, and SubItems(0) is the row's own text.
			lstView.SelectedItems.Item(0).SubItems(1).Text = txtValue.Text
		End If
	End Sub

	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		bok = True
		Call SaveColumns()
		Me.Hide()
	End Sub
	''' <summary>
	''' Rebuilds the ini file from lv in column order; for example, the Qty header becomes the line
	''' "QUANTITY=QUANTITY|Qty|1".
	''' </summary>
	Private Sub SaveColumns()
		Dim oString As String
		Dim oOneVar As ColumnHeader
		Dim sIniFile As String

		sIniFile = oBom.WinFolder & BomFieldsFile
		If IO.File.Exists(sIniFile) Then Kill(sIniFile)

		oString = "[Fields]" & Environment.NewLine

		For Each oOneVar In lv.Columns
			oString = oString + ((oOneVar.Name & "=" & oOneVar.Name & "|" & oOneVar.Text & "|") + oOneVar.Tag + Environment.NewLine)
		Next

		IO.File.WriteAllText(sIniFile, oString)

		' Reads the section straight back, so oColumns matches the file just written.
		oColumns = GetPrivateProfileSection(FieldSections, sIniFile)

	End Sub
	''' <summary>
	''' Hides the form so the editor can take a point, and saves the columns first so they persist
	''' even if the pick is cancelled.
	''' </summary>
	Private Sub cmdPick_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPick.Click
		Dim o As PromptPointOptions
		Dim oRes As PromptPointResult

		On Error GoTo cmdPick_Click_Error


		Me.Hide()
		SaveColumns()

		o = New PromptPointOptions("BOM Header insert point: ")
		o.AllowNone = False

		oRes = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.GetPoint(o)
		If oRes.Status = PromptStatus.OK Then
			txtX.Text = oRes.Value.X.ToString
			txtY.Text = oRes.Value.Y.ToString
			txtZ.Text = oRes.Value.Z.ToString
		End If

' Both success and any error fall through to this label, so the form is always shown again.
cmdPick_Click_Error:
		Me.Show()
	End Sub

	Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
		On Error GoTo cmdRemove_Error
		If iLastColumnIndex = -1 Then Exit Sub

		If MsgBox("Remove the following Column [" & lv.Columns(iLastColumnIndex).Text & "]", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Remove") = MsgBoxResult.Yes Then
			' Removing a column shifts the indices of later ones, so the stored index is reset by
			' ClearValues below.
			lv.Columns.RemoveAt(iLastColumnIndex)
		End If

		ClearValues()

		Exit Sub
cmdRemove_Error:

		MsgBox(Err.Description)
	End Sub
	''' <summary>
	''' Empties and disables the column editor and marks that no column is selected.
	''' </summary>
	Private Sub ClearValues()
		txtDesc.Text = ""
		txtWidth.Text = ""
		txtAttName.Text = ""

		cmdMod.Enabled = False
		txtDesc.Enabled = False
		txtWidth.Enabled = False
		txtAttName.Enabled = False
		cmdRemove.Enabled = False

		iLastColumnIndex = -1

	End Sub
	Private Sub frameHeader_Click()
	End Sub
	Private Sub txtValue_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtValue.TextChanged
		' An empty value always disables the update button, whatever the row type.
		If Len(txtValue.Text) = 0 Then cmdModLst.Enabled = False : Exit Sub

		If sType = "N" Then
			If Not (IsNumeric(txtValue.Text)) Then
				cmdModLst.Enabled = False
			Else
				cmdModLst.Enabled = True
			End If
		Else
			cmdModLst.Enabled = True
		End If
	End Sub
	Private Sub lstView_ItemClick(ByVal Item As System.Windows.Forms.ListViewItem)

		sType = Item.Tag

		txtValue.Text = Item.SubItems(0).Text

		txtValue_TextChanged(txtValue, New System.EventArgs())

	End Sub

	Private Sub lv_ColumnClick(ByVal ColumnHeader As System.Windows.Forms.ColumnHeader)
		txtDesc.Text = ColumnHeader.Text
		txtWidth.Text = CStr(ColumnHeader.Tag)
		txtAttName.Text = ColumnHeader.Text

		cmdMod.Enabled = True
		txtDesc.Enabled = True
		txtWidth.Enabled = True
		cmdRemove.Enabled = True

		iLastColumnIndex = CShort(ColumnHeader.Index)

	End Sub

	Private Sub frmDrawBomSetup_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		' Errors during setup are ignored, so the form still opens if a step fails.
		On Error Resume Next
		lv.Columns.Clear()
		lv.View = View.Details
		lv.BorderStyle = BorderStyle.FixedSingle

		AddColumnHeaders()

		bok = False

	End Sub

	''' <summary>
	''' Seeds the eight default columns; Tag values such as "8" for Description are the widths
	''' written to the ini file.
	''' </summary>
	Private Sub AddColumnHeaders()
		Dim tmpColumn As ColumnHeader

		tmpColumn = lv.Columns.Add("Qty", 100)
		tmpColumn.Tag = "1"
		tmpColumn.Name = "QUANTITY"

		tmpColumn = lv.Columns.Add("Size", 100)
		tmpColumn.Tag = "1.5"
		tmpColumn.Name = "SIZE"

		tmpColumn = lv.Columns.Add("Description", 100)
		tmpColumn.Tag = "8"
		tmpColumn.Name = "DESC"

		tmpColumn = lv.Columns.Add("End", 100)
		tmpColumn.Tag = "1.5"
		tmpColumn.Name = "ENDCOND"

		tmpColumn = lv.Columns.Add("Length", 100)
		tmpColumn.Tag = "2"
		tmpColumn.Name = "PIPELENGTH"

		tmpColumn = lv.Columns.Add("SERVICE", 100)
		tmpColumn.Tag = "2"
		tmpColumn.Name = "SERVICE"

		tmpColumn = lv.Columns.Add("Code", 100)
		tmpColumn.Name = "P/N_1"
		tmpColumn.Tag = "2"

		tmpColumn = lv.Columns.Add("Item", 100)
		tmpColumn.Name = "ITEM"
		tmpColumn.Tag = "1"

		lv.Scrollable = True
		' Resizes each column to fit its header text, which replaces the 100-pixel widths given
		' above.
		lv.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

	End Sub

	''' <summary>
	''' Loads the selected row's value and type, then reruns the validation so the update button
	''' matches the new text.
	''' </summary>
	Private Sub lstView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstView.SelectedIndexChanged
		If lstView.SelectedItems.Count > 0 Then
			sType = lstView.SelectedItems.Item(0).Tag
			txtValue.Text = lstView.SelectedItems.Item(0).SubItems(1).Text
			txtValue_TextChanged(txtValue, New System.EventArgs())
		End If
	End Sub

	''' <summary>
	''' Fills the editor from the clicked header, and the recorded index lets Modify and Remove act
	''' on this header later.
	''' </summary>
	Private Sub lv_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv.ColumnClick
		Dim ColumnHeader As ColumnHeader

		ColumnHeader = lv.Columns.Item(e.Column)

		txtDesc.Text = ColumnHeader.Text
		txtAttName.Text = ColumnHeader.Name
		txtWidth.Text = CStr(ColumnHeader.Tag)

		cmdMod.Enabled = True
		txtDesc.Enabled = True
		txtAttName.Enabled = True
		txtWidth.Enabled = True
		cmdRemove.Enabled = True

		iLastColumnIndex = CShort(e.Column)

	End Sub
End Class
