' A floating toolbar for AutoCAD that turns button clicks into commands queued on the active
' drawing and remembers where the window sat on screen. Each pipe button builds a command name
' followed by a space and queues it through SendStringToExecute; the BOM buttons either queue
' DrawBOM or call EraseAll. Position is kept two ways: SaveSizeOfDialog and SetDefaults keep Top
' and Left in twips through VB's SaveSetting store, while the Load and FormClosing handlers keep
' Location in My.Settings.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmToolBar
    '-----------------------------------------------------------    
    'Revision History    
    'Revision 1.0  Feb 8, 2005    
    '-----------------------------------------------------------    

    Public ReadOnly Property ThisDrawing As Interop.AcadDocument
        Get
            ' The active document is looked up again on every read, so this follows whichever
            ' drawing is current.
            Return Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property

    Private Function EscKey() As String
        EscKey = Chr(3) & Chr(3)
    End Function

    Private Sub cdmDragBubble_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cdmDragBubble.Click
        Dim PipeCommand As String

        ' The trailing space ends the command name the way Enter would.
        PipeCommand = "dragbubble" & Chr(32)
        ' Focus moves to the drawing view first, so keyboard and pick input go to the drawing
        ' rather than this form.
        Autodesk.AutoCAD.Internal.Utils.SetFocusToDwgView()
        ' The string is only queued (activate True, no echo), so the command runs after this
        ' handler returns.
        Call Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(PipeCommand, True, False, False)

    End Sub

    Private Sub cmdBom_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdBom.Click
        ' The position is stored before the erase runs.
        Call SaveSizeOfDialog()
        ' Erase BOM     
        Call EraseAll()
    End Sub

    Private Sub cmdBreakPipe_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdBreakPipe.Click
        Dim PipeCommand As String
        PipeCommand = "breakpipe" & Chr(32)
        Autodesk.AutoCAD.Internal.Utils.SetFocusToDwgView()
        Call Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(PipeCommand, True, False, False)
    End Sub

    Private Sub cmdDone_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdDone.Click
        Call SaveSizeOfDialog()
        ' Close raises FormClosing, so Location is also written to My.Settings after the twip
        ' values.
        Call Me.Close()
    End Sub

    Private Sub cmdDrawPipe_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdDrawPipe.Click
        Dim PipeCommand As String
        PipeCommand = "drawpipe" & Chr(32)
        Autodesk.AutoCAD.Internal.Utils.SetFocusToDwgView()
        Call Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(PipeCommand, True, False, False)

    End Sub

    Private Sub cmdEditPipe_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdEditPipe.Click
        Dim PipeCommand As String
        PipeCommand = "editpipe" & Chr(32)
        Autodesk.AutoCAD.Internal.Utils.SetFocusToDwgView()
        Call Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(PipeCommand, True, False, False)

    End Sub

    Private Sub cmdMendPipe_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdMendPipe.Click
        Dim PipeCommand As String
        PipeCommand = "MendPipe" & Chr(32)
        Autodesk.AutoCAD.Internal.Utils.SetFocusToDwgView()
        Call Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(PipeCommand, True, False, False)

    End Sub

    Private Sub cmdProps_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdProps.Click
        Dim PipeCommand As String
        PipeCommand = "pipeproperties" & Chr(32)
        Autodesk.AutoCAD.Internal.Utils.SetFocusToDwgView()
        Call Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(PipeCommand, True, False, False)

    End Sub

    Private Sub cmdRunBom_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdRunBom.Click
        Dim PipeCommand As String
        PipeCommand = "DrawBOM" & Chr(32)
        ' Unlike the other command buttons, this one queues the command without moving focus to
        ' the drawing view.
        Call Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(PipeCommand, True, False, False)

    End Sub

    Private Sub UserForm_Activate()
        Call SetDefaults()
    End Sub

    Private Sub SaveSizeOfDialog()
        ' Pixels become twips before storing; at 96 DPI (15 twips per pixel), a Top of 100 pixels
        ' is stored as "1500".
        Call SaveSetting("BOM", "FloatingTool", "PropTop", CStr(PixelsToTwipsY(Me.Top)))
        Call SaveSetting("BOM", "FloatingTool", "PropLeft", CStr(PixelsToTwipsX(Me.Left)))
    End Sub

    Public Sub SetDefaults()
        ' If a stored value is not numeric, CSng fails and that coordinate is left unchanged.
        On Error Resume Next
        Dim TempResult As String
        TempResult = GetSetting("BOM", "FloatingTool", "PropTop", "")
        ' An empty result means nothing has been saved yet, so the form keeps its current
        ' position.
        If Len(TempResult) > 0 Then
            Me.Top = TwipsToPixelsY(CSng(TempResult))
        End If
        TempResult = GetSetting("BOM", "FloatingTool", "PropLeft", "")
        If Len(TempResult) > 0 Then
            Me.Left = TwipsToPixelsX(CSng(TempResult))
        End If
    End Sub

    Private Sub UserForm_Initialize()
        Call SetDefaults()
    End Sub

    Private Sub frmToolBar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Point (0, 0) counts as "never saved", so a form closed exactly at the top-left corner
        ' opens at its default position instead.
        If My.Settings.frmToolbarLocation <> New System.Drawing.Point(0, 0) Then
            Me.Location = My.Settings.frmToolbarLocation
        End If
    End Sub

    Private Sub frmToolBar_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' This runs on every close, so the last position always overwrites the stored one.
        My.Settings.frmToolbarLocation = Me.Location
        My.Settings.Save()
    End Sub

End Class
