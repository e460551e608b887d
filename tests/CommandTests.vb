Imports Autodesk.AutoCAD.Interop

''' <summary>
''' Loading the plug-in, the toolbar, the LISP commands and the help.
''' </summary>
Public Class CommandTests
    ''' <summary>
    ''' This is the folder of the built plug-in assembly; the support path and the help file are
    ''' checked against it.
    ''' </summary>
    Private Shared ReadOnly PluginFolder As String = Path.GetDirectoryName(GetType(MainCommands).Assembly.Location)

    <Fact>
    Public Sub InitializeImportsTheProfileAndShowsTheMenusOnce()
        Drawing.Open()
        Dim host = AcadApplication.Current
        host.Preferences.Profiles.ActiveProfile = "VicPiping"
        ' Initialize is called twice with another profile active, to show that nothing is
        ' imported, added or appended a second time.
        Call New MainCommands().Initialize()
        Call New MainCommands().Initialize()
        ' Afterwards only the Quaretix profile exists, with one menu group, two menus, and the
        ' plug-in folder exactly once in the support path.
        Assert.Equal({"Quaretix"}, host.Preferences.Profiles.Names)
        Assert.Equal({"QUARETIX"}, host.MenuGroups.Select(Function(g) g.Name))
        Assert.Equal({"Quaretix", "Quaretix BOM"}, host.MenuBar.Select(Function(m) m.Name))
        Assert.Single(host.Preferences.Files.SupportPath.Split(";"c), PluginFolder)
    End Sub

    <Fact>
    Public Sub ToolbarButtonsQueueTheirCommandsAndDoneKeepsItsPlace()
        Dim document = Drawing.Open()
        Dim commands As New MainCommands()
        commands.ShowToolbar()
        Dim toolbar = Application.OpenForms.OfType(Of frmToolBar)().Last()
        Assert.Equal("Quaretix Utilities", toolbar.Text)
        ' The queue is cleared so that only the button commands are compared.
        document.CommandQueue.Clear()
        For Each button In {toolbar.cmdDrawPipe, toolbar.cmdEditPipe, toolbar.cmdBreakPipe, toolbar.cmdMendPipe, toolbar.cmdProps, toolbar.cmdRunBom, toolbar.cdmDragBubble}
            button.PerformClick()
        Next
        ' Each command ends with a space, which enters it at the AutoCAD command line.
        Assert.Equal({"drawpipe ", "editpipe ", "breakpipe ", "MendPipe ", "pipeproperties ", "DrawBOM ", "dragbubble "}, document.CommandQueue)
        Dim line = document.ModelSpace.AddLine(New Double() {0, 0, 0}, New Double() {1, 1, 0})
        line.Layer = "BomLayer"
        ' cmdBom erases what is on BomLayer at once, so looking up the line's handle then throws.
        toolbar.cmdBom.PerformClick()
        Assert.ThrowsAny(Of Exception)(Function() document.HandleToObject(line.Handle))
        ' Done hides the form, and the next ShowToolbar puts the new form where this one stood.
        toolbar.Location = New System.Drawing.Point(210, 140)
        toolbar.cmdDone.PerformClick()
        Assert.False(toolbar.Visible)
        commands.ShowToolbar()
        Dim reopened = Application.OpenForms.OfType(Of frmToolBar)().Last()
        Assert.Equal(New System.Drawing.Point(210, 140), reopened.Location)
        reopened.Close()
    End Sub

    <Fact>
    Public Sub LispCommandsLoadTheRoutinesOncePerDrawingAndCallThem()
        Dim document = Drawing.Open()
        Dim commands As New MainCommands()
        commands.DrawPipe()
        commands.Runbom()
        commands.Dragbubble()
        commands.Viclibrary()
        commands.Breakpipe()
        ' With the load lines filtered out, the LISP calls remain in the order the methods ran.
        Dim handed = document.CommandQueue.Where(Function(c) Not c.StartsWith("(load")).ToArray()
        Assert.Equal({"(c:drawpipelp) ", "(c:runbomlp) ", "(c:dragbubblelp) ", "(c:viclibrarylp) ", "(c:breakpipelp) "}, handed)
        Assert.Equal(1, document.CommandQueue.Where(Function(c) c = "(load ""Quaretix.lsp"") ").Count())
        Dim second = Drawing.Open()
        commands.DrawPipe()
        commands.DrawPipe()
        ' A newly opened drawing queues its own load, before its first call only.
        Assert.Equal({"(load ""Quaretix.lsp"") ", "(c:drawpipelp) ", "(c:drawpipelp) "}, second.CommandQueue)
    End Sub

    <Fact>
    Public Sub VichelpOpensTheHelpFileBesideThePlugin()
        Dim help = Path.Combine(PluginFolder, "vic3D.chm")
        Dim opened = Path.Combine(PluginFolder, "opened")
        File.Delete(opened)
        ' The help file is a shell script that creates a marker file, so its launch shows without
        ' a help viewer; chmod makes it runnable.
        File.WriteAllText(help, "#!/bin/sh" & vbLf & "touch """ & opened & """" & vbLf)
        Process.Start("chmod", "+x """ & help & """").WaitForExit()
        Drawing.Open()
        Call New MainCommands().Vichelp()
        ' The launch runs apart from the test, so the marker is polled up to 100 times 50 ms, five
        ' seconds.
        For i = 1 To 100
            If File.Exists(opened) Then Exit For
            Threading.Thread.Sleep(50)
        Next
        ' The fake help file is removed before the assert, so a failure doesn't leave it beside
        ' the plug-in.
        File.Delete(help)
        Assert.True(File.Exists(opened))
    End Sub
End Class
