' Dialog that collects a description, an attribute name and a numeric width, and enables OK only
' when all three are filled in and the width is numeric; after the form hides itself, the caller
' can read bok or DialogResult.
Option Strict Off
Option Explicit On
Friend Class frmAddItem
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' OK sets this to True and Cancel sets it to False.
    ''' </summary>
    Public bok As Boolean

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        bok = False
        Me.Hide()
    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        bok = True
        ' Hiding instead of closing leaves the form's text boxes available for the caller to read.
        Me.Hide()
    End Sub

    Private Sub txtAttName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAttName.TextChanged
        CheckChanges()
    End Sub

    Private Sub txtDesc_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDesc.TextChanged
        CheckChanges()
    End Sub

    Private Sub txtWidth_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWidth.TextChanged
        CheckChanges()
    End Sub

    Private Sub UserForm_Activate()
        bok = False
    End Sub

    Private Sub CheckChanges()
        ' Example: a width of "12" with both other boxes filled enables OK, while "1x" or any
        ' empty box disables it.
        If Len(txtDesc.Text) = 0 Or Len(txtAttName.Text) = 0 Or Len(txtWidth.Text) = 0 Then
            cmdOk.Enabled = False
        ElseIf IsNumeric(txtWidth.Text) = False Then
            cmdOk.Enabled = False
        Else
            cmdOk.Enabled = True
        End If
    End Sub

End Class
