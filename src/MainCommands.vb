' Registers an AutoCAD extension and a set of commands for the VIC drawing tools. When the
' extension loads, Initialize adds the assembly's folder to the support path, imports a profile if
' none matches, and for VIC profiles loads the QUARETIX menu group and shows its menus. Every
' command first calls LoadLisp, which queues Quaretix.lsp once per document. The command then
' either runs a routine in another module or queues a LISP command expression. Because LoadLisp
' queues its load string first, the load goes ahead of the command's own string in that document.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.IO
Imports System.Reflection
Imports System.Diagnostics
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Internal

Public Class MainCommands

#Region "Properties and initialize routine"

    Implements IExtensionApplication
    ''' <summary>
    ''' Created along with the class; ShowToolbar replaces it with a new form on every call.
    ''' </summary>
    Dim _tbForm As New frmToolBar
    ''' <summary>
    ''' Shared, so every instance of the command class reads and updates the same record of
    ''' documents that have had the LISP load queued.
    ''' </summary>
    Private Shared _lispLoaded As New List(Of Document)

    ''' <summary>
    ''' Reads the active document again on each access, so each use targets whichever drawing is
    ''' active at that moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return CType(Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument), Autodesk.AutoCAD.Interop.AcadDocument)
        End Get
    End Property

    Public Sub Initialize() Implements IExtensionApplication.Initialize
        Try
            ' For example, "C:\Addins\BelreLia.dll" gives the folder "C:\Addins".
            Dim strPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) 'MOD: added 1/15/2015

            'MOD: update the support path property - no dupes allowed 4/23/2015
            With (ThisDrawing.Application.Preferences.Files)
                ' Matching is case-insensitive against each semicolon-separated entry. For
                ' example, the entries "C:\A;c:\addins" and the folder "C:\Addins" match at index
                ' 1, so nothing is appended.
                If Array.IndexOf(.SupportPath.ToUpper.Split(";"c), strPath.ToUpper) < 0 Then
                    .SupportPath = .SupportPath & ";" & strPath
                End If
            End With
            Dim pNames As Object
            Dim bExists As Boolean
            ' The names come back through the ByRef argument as an array held in an Object.
            ThisDrawing.Application.Preferences.Profiles.GetAllProfileNames(pNames)
            bExists = False
            ' Any existing profile whose name contains "QUARETIX" in any case counts as present, so
            ' the profile is imported only when none match.
            For Each s As String In pNames
                If s.ToUpper.Contains("QUARETIX") Then ' Assuming profile has "Quaretix" in the name.
                    bExists = True
                End If
            Next
            If Not bExists Then
                ' The profile file is read from the assembly's folder.
                ThisDrawing.Application.Preferences.Profiles.ImportProfile("Quaretix", strPath + "\Quaretix.arg", False)
            End If

            ' The test uses the active profile; the import above does not make the new profile
            ' active, so a first run may skip the menu setup.
            If ThisDrawing.Application.Preferences.Profiles.ActiveProfile.ToUpper.Contains("VIC") Then
                'load CUI and menu section
                Dim bCuiMissing As Boolean = True
                For Each gr As Autodesk.AutoCAD.Interop.AcadMenuGroup In ThisDrawing.Application.MenuGroups
                    If gr.Name.ToUpper = "QUARETIX" Then
                        bCuiMissing = False
                    End If
                Next
                ' The CUI is loaded only when no menu group named QUARETIX was found, which avoids
                ' loading the group twice.
                If bCuiMissing Then Call CType(ThisDrawing.Application.MenuGroups, Autodesk.AutoCAD.Interop.IAcadMenuGroups).Load(strPath + "\QUARETIX.cui")
                'MOD: formally loaded the CUI in previous block we have to make the menus visible
                For Each g As Autodesk.AutoCAD.Interop.AcadMenuGroup In ThisDrawing.Application.MenuGroups
                    If g.Name.ToUpper = "QUARETIX" Then
                        For Each m As Autodesk.AutoCAD.Interop.AcadPopupMenu In g.Menus
                            If Not m.OnMenuBar Then
                                ' Inserting at the current count places each menu at the end of
                                ' the bar. The OnMenuBar check keeps a menu from being added
                                ' twice.
                                m.InsertInMenuBar(ThisDrawing.Application.MenuBar.Count)
                            End If
                        Next
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any failure stops the remaining setup steps and shows only the message text.
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub LoadLisp()
        ' Errors are swallowed with no message. A document is left unrecorded if anything throws
        ' before the Add, so its next command tries again.
        Try
            ' Each document has its own LISP routines, so the LISP file is queued for loading once
            ' per document. The document is noted only if queuing did not throw.
            If Not _lispLoaded.Contains(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument) Then
                Dim strPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) 'MOD: added 1/15/2015

                'MOD: update the support path property - no dupes allowed 4/23/2015
                With (ThisDrawing.Application.Preferences.Files)
                    If Array.IndexOf(.SupportPath.ToUpper.Split(";"c), strPath.ToUpper) < 0 Then
                        .SupportPath = .SupportPath & ";" & strPath
                    End If
                End With
                ' The trailing space submits the expression. Quaretix.lsp is found by name through
                ' the support path, so the folder must be added above before this load is queued.
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute("(load ""Quaretix.lsp"") ", True, False, False)
                ' Recording the document here stops later commands in it from queuing the load
                ' again.
                _lispLoaded.Add(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Terminate() Implements IExtensionApplication.Terminate
        'nothing to clean up
    End Sub

#End Region

#Region "Shell to LISP"

    <CommandMethod("NewVicSettings")> _
    Public Sub NewVicSettings()
        ' Only this command catches its errors, writing the message and stack trace to Trace. The
        ' other commands let exceptions reach AutoCAD.
        Try
            LoadLisp()
            MainMod.NewVicSettings()
        Catch ex As Exception
            Trace.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    <CommandMethod("BindComponents")> _
    Public Sub BindWrapper()
        LoadLisp()
        ModBind.BindComponents()
    End Sub

    <CommandMethod("UpdateAttributeFromAutoCAD")> _
    Public Sub UpdateAttributes()
        LoadLisp()
        MainMod.UpdateAttributeFromAutoCAD()
    End Sub

    <CommandMethod("EditPipe")> _
    Public Sub EditPipe()
        LoadLisp()
        MainMod.EditPipe()
    End Sub

    <CommandMethod("MendPipe")> _
    Public Sub MendPipe()
        LoadLisp()
        MainMod.MendPipe()
    End Sub

    <CommandMethod("PipeProperties")> _
    Public Sub PipeProperties()
        LoadLisp()
        MainMod.PipeProperties()
    End Sub

    <CommandMethod("DrawBOM")> _
    Public Sub DrawBOM()
        LoadLisp()
        ModDrawBOM.DrawBom()
    End Sub

    <CommandMethod("EraseBOM")> _
    Public Sub EraseBom()
        LoadLisp()
        ModDrawBOM.EraseBom()
    End Sub

    <CommandMethod("victoolbar")> _
    Public Sub ShowToolbar()
        LoadLisp()
        _tbForm = New frmToolBar
        ' Modeless, so the user can keep working in the drawing while the toolbar form is open.
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(_tbForm)
    End Sub

    <CommandMethod("infolink")> _
    Public Sub InfoLink()
        LoadLisp()
        MainMod.InfoLink()
    End Sub

    <CommandMethod("BindBreakEnts")> _
    Public Sub BindBreakEnts()
        LoadLisp()
        ModBind.BindBreakEnts()
    End Sub

    <CommandMethod("BindBreakLineEnts")> _
    Public Sub BindBreakLineEnts()
        LoadLisp()
        ModBind.BindBreakLineEnts()
    End Sub

    <CommandMethod("UpdateInfoAfterBreak")> _
    Public Sub UpdateInfoAfterBreak()
        LoadLisp()
        ModBind.UpdateInfoAfterBreak()
    End Sub

    <CommandMethod("EraseBubbles")> _
    Public Sub EraseBubbles()
        LoadLisp()
        ModDrawBOM.EraseBubbles()
    End Sub

    <CommandMethod("EraseAll")> _
    Public Sub EraseAll()
        LoadLisp()
        ModDrawBOM.EraseAll()
    End Sub
#End Region
    <CommandMethod("drawpipe")> _
    Public Sub DrawPipe()
        LoadLisp()
        ' The function call and its trailing space are queued after any load string from LoadLisp,
        ' so on first use the LISP file is loaded before this runs.
        Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute("(c:drawpipelp) ", True, False, False)
    End Sub
    <CommandMethod("vichelp")> _
    Public Sub Vichelp()
        LoadLisp()
        ' Opens the help file beside the assembly through its associated shell program.
        System.Diagnostics.Process.Start(Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "vic3D.chm"))
    End Sub

    <CommandMethod("runbom")> _
    Public Sub Runbom()
        LoadLisp()
        ' Queued the same way as drawpipe, so the LISP routine exists by the time this call runs.
        Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute("(c:runbomlp) ", True, False, False)
    End Sub
    <CommandMethod("dragbubble")> _
    Public Sub Dragbubble()
        LoadLisp()
        Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute("(c:dragbubblelp) ", True, False, False)
    End Sub
    <CommandMethod("viclibrary")> _
    Public Sub Viclibrary()
        LoadLisp()
        Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute("(c:viclibrarylp) ", True, False, False)
    End Sub
    <CommandMethod("breakpipe")> _
    Public Sub Breakpipe()
        LoadLisp()
        Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute("(c:breakpipelp) ", True, False, False)
    End Sub
End Class
