Imports System.Collections.Generic
Imports Autodesk.AutoCAD.Interop

''' <summary>
''' The pipe data jobs: NewVicSettings, EditPipe, MendPipe, PipeProperties,
''' UpdateAttributeFromAutoCAD and infolink.
''' </summary>
Public Class PipeTests
    ''' <summary>
    ''' Casts the block's attribute array to a sequence and takes the first reference whose tag
    ''' matches. First throws when no tag matches, so a missing attribute fails the test instead of
    ''' reading as an empty string.
    ''' </summary>
    Private Shared Function Attribute(document As AcadDocument, handle As String, tag As String) As String
        Return CType(CType(document.HandleToObject(handle), Common.AcadEntity).GetAttributes(), IEnumerable(Of Common.AcadAttributeReference)).First(Function(a) a.TagString = tag).TextString
    End Function

    ''' <summary>
    ''' Runs NewVicSettings three times on one drawing: confirmed with OK, closed from the title
    ''' bar, and cancelled. Each run is checked through the USERI1, USERR1 and USERR2 variables the
    ''' command leaves behind.
    ''' </summary>
    <Fact>
    Public Sub NewVicSettingsReloadsTheModuleListsAndSetsTheSizeAndLength()
        Dim document = Drawing.Open()
        Dim sizes As String() = Nothing, sortCode As String = Nothing
        ' Answer has to be queued before the command runs. Its timer only finds the form once the
        ' command has shown it, and the handler then fills the form and clicks OK.
        Dialogs.Answer("New Quaretix Pipe Data", Sub(f)
                                                    Dim form = CType(f, frmSettings)
                                                    form.OptAWWA.Checked = True
                                                    form.optMetric.Checked = True
                                                    ' The size list is read after AWWA and metric are
                                                    ' checked, so it shows the list reloaded for that
                                                    ' module and unit choice.
                                                    sizes = form.lstSize.Items.Cast(Of String)().ToArray()
                                                    form.lstSize.SelectedIndex = 1
                                                    form.lstDesc.SelectedIndex = 1
                                                    sortCode = form.txtSortCode.Text
                                                    form.txtLength.Text = "36.5"
                                                    form.cmdOK.PerformClick()
                                                End Sub)
        Call New MainCommands().NewVicSettings()
        Assert.Equal({"100MM", "150MM", "200MM"}, sizes)
        Assert.Equal("50", sortCode)
        ' After OK, USERI1 is 1 and the real variables hold 175.0 and the typed length 36.5.
        Assert.Equal(CShort(1), document.GetVariable("USERI1"))
        Assert.Equal(175.0, document.GetVariable("USERR1"))
        Assert.Equal(36.5, document.GetVariable("USERR2"))

        ' A form closed from its title bar leaves USERI1 at 0, the same as Cancel below.
        Dialogs.Answer("New Quaretix Pipe Data", Sub(f) f.Close())
        Call New MainCommands().NewVicSettings()
        Assert.Equal(CShort(0), document.GetVariable("USERI1"))

        Dialogs.Answer("New Quaretix Pipe Data", Sub(f) CType(f, frmSettings).cmdCancel.PerformClick())
        Call New MainCommands().NewVicSettings()
        Assert.Equal(CShort(0), document.GetVariable("USERI1"))
        Assert.Equal(0.0, document.GetVariable("USERR1"))
        Assert.Equal(0.0, document.GetVariable("USERR2"))
        ' Puts imperial and IPS back on the form held by ModBind, because other tests in this
        ' class use that same form.
        ModBind.frmSettings.optImperial.Checked = True
        ModBind.frmSettings.optIPS.Checked = True
    End Sub

    <Fact>
    Public Sub LengthMustBeAPositiveNumberForOk()
        Dim form = ModBind.frmSettings
        ' Dismiss is queued before the text changes because the error box appears as soon as a
        ' non-numeric length is typed.
        Dim warning = Dialogs.Dismiss("Error")
        form.txtLength.Text = "ten"
        Assert.False(form.cmdOK.Enabled)
        Assert.Contains("Length field must be numeric", warning())
        ' Zero disables OK as well. The expected error text is only checked for non-numeric input.
        form.txtLength.Text = "0"
        Assert.False(form.cmdOK.Enabled)
        form.txtLength.Text = "12"
        Assert.True(form.cmdOK.Enabled)
        ' An empty length keeps OK enabled, so the length field is optional.
        form.txtLength.Text = ""
        Assert.True(form.cmdOK.Enabled)
    End Sub

    <Fact>
    Public Sub EditPipeRewritesTheAttributesAndHandsTheCylinderToLisp()
        ' Each of the three EditPipe runs below answers its selection prompt with handle 110.
        Dim document = Drawing.Open("110", "110", "110")
        Dim moduleEnabled As Boolean = True, service As String = Nothing
        ' Registers the dialog answer and runs EditPipe. It records whether the module frame was
        ' enabled and which service was selected, then either clicks OK or closes the form.
        Dim edit = Sub(weight As String, length As String, ok As Boolean)
                       Dialogs.Answer("Edit Quaretix Pipe Data", Sub(f)
                                                                    Dim form = CType(f, frmSettings)
                                                                    moduleEnabled = form.frameModule.Enabled
                                                                    service = form.lstServices.Text
                                                                    form.txtWeight.Text = weight
                                                                    form.txtLength.Text = length
                                                                    If ok Then form.cmdOK.PerformClick() Else form.Close()
                                                                End Sub)
                       Call New MainCommands().EditPipe()
                   End Sub
        ' Without a length the parts stay; a dialog closed from its title bar changes nothing.
        edit("4.1", "", True)
        Assert.NotNull(document.HandleToObject("110"))
        Assert.Empty(document.CommandQueue.Where(Function(c) c.StartsWith("(RedrawCylinder)")))
        ' Closing without OK after typing weight 9 leaves WGHT at 4.1, which shows that the first
        ' OK wrote 4.1.
        edit("9", "100", False)
        Assert.Equal("4.1", Attribute(document, "100", "WGHT"))
        edit("4.1", "100", True)
        ' While editing, the module frame is disabled, so the module of an existing pipe cannot be
        ' changed.
        Assert.False(moduleEnabled)
        Assert.Equal("Chilled Water=CHW", service)
        Assert.Equal("4.1", Attribute(document, "100", "WGHT"))
        Assert.Equal("Chilled Water", Attribute(document, "100", "SERVICE"))
        For Each part In {"110", "111", "112", "113"}
            ' HandleToObject throws for an erased handle, so each of the four parts must have been
            ' removed.
            Assert.ThrowsAny(Of Exception)(Function() document.HandleToObject(part))
        Next
        ' USERS1 holds four "|"-separated fields, the last being the length 100. USERR1 is 2.375,
        ' twice the second field 1.1875, and USERR2 repeats the typed length.
        Assert.Equal("0,0,0|1.1875|60.25|100", document.GetVariable("USERS1"))
        Assert.Equal(2.375, document.GetVariable("USERR1"))
        Assert.Equal(100.0, document.GetVariable("USERR2"))
        ' The LISP call is queued with a trailing carriage return so that it runs as a command
        ' line.
        Assert.Contains("(RedrawCylinder)" & vbCr, document.CommandQueue)
    End Sub

    <Fact>
    Public Sub EditPipeWithoutAPipeSaysSo()
        ' An empty answer at the selection prompt selects nothing. The command shows "Vic Pipe not
        ' found." and leaves USERI1 at 0.
        Dim document = Drawing.Open("")
        Dim message = Dialogs.Dismiss("Error")
        Call New MainCommands().EditPipe()
        Assert.Contains("Vic Pipe not found.", message())
        Assert.Equal(CShort(0), document.GetVariable("USERI1"))
    End Sub

    <Fact>
    Public Sub MendPipeRedrawsWithoutTheDialog()
        ' Answering 211 selects the pipe. MendPipe erases part 210 and queues RedrawCylinder
        ' without ever showing the settings form.
        Dim document = Drawing.Open("211")
        Call New MainCommands().MendPipe()
        Assert.ThrowsAny(Of Exception)(Function() document.HandleToObject("210"))
        Assert.Equal("0,10,0|1.1875|60.25|200", document.GetVariable("USERS1"))
        Assert.Equal(120.5, document.GetVariable("USERR2"))
        Assert.Contains("(RedrawCylinder)" & vbCr, document.CommandQueue)

        ' The point handed to LISP keeps its decimal point under any regional settings.
        document = Drawing.Open("211")
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        ' The culture is restored in Finally, so a failing MendPipe cannot leave later tests on
        ' this thread using comma decimals.
        Try
            Call New MainCommands().MendPipe()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal("0,10,0|1.1875|60.25|200", document.GetVariable("USERS1"))
    End Sub

    <Fact>
    Public Sub PipePropertiesShowsThePipeReadOnly()
        ' Answers 300, 200 and 200 at the prompts. The read-only form is summarised as one
        ' "|"-joined string of its values and enabled flags.
        Dim document = Drawing.Open("300", "200", "200")
        Dim shown As String = Nothing
        Dialogs.Answer("Quaretix Pipe Data (Read-only)", Sub(f)
                                                            Dim form = CType(f, frmSettings)
                                                            shown = String.Join("|", form.lstSize.Text, form.txtLength.Text, form.lstServices.Text, form.DetailsFrame.Enabled, form.frameModule.Enabled, form.cmdOK.Enabled)
                                                            form.cmdCancel.PerformClick()
                                                        End Sub)
        Call New MainCommands().PipeProperties()
        ' The details frame, the module frame and OK are all disabled in the read-only view, and
        ' part 310 is still present after Cancel.
        Assert.Equal("4""|60|Fire Protection=FP|False|False|False", shown)
        Assert.NotNull(document.HandleToObject("310"))

        ' EditPipe can be confirmed after PipeProperties, also for a pipe without a stored length.
        CType(document.HandleToObject("200"), Common.AcadEntity).SetXData(New Short() {1001}, New Object() {"VicPiping"})
        ' The SetXData call above left pipe 200 with only its application name in XData. The
        ' read-only view is cancelled first so EditPipe then starts right after PipeProperties.
        Dialogs.Answer("Quaretix Pipe Data (Read-only)", Sub(f) CType(f, frmSettings).cmdCancel.PerformClick())
        Call New MainCommands().PipeProperties()
        Dim okEnabled As Boolean
        Dialogs.Answer("Edit Quaretix Pipe Data", Sub(f)
                                                     okEnabled = CType(f, frmSettings).cmdOK.Enabled
                                                     CType(f, frmSettings).cmdCancel.PerformClick()
                                                 End Sub)
        Call New MainCommands().EditPipe()
        Assert.True(okEnabled)
    End Sub

    <Fact>
    Public Sub UpdateAttributeFromAutoCADWritesTheDialogIntoTheBlock()
        ' The drawing is opened without prompt answers. USERS1 is set to 300 so UpdateAttributes
        ' writes into block 300.
        Dim document = Drawing.Open()
        document.SetVariable("USERS1", "300")
        Dim form = ModBind.frmSettings
        ' The form values are set directly in code, with no dialog shown. The second service, the
        ' piece mark and the user note should then appear in the block's attributes.
        form.optHDPE.Checked = True
        form.lstServices.SelectedIndex = 1
        form.txtPieceMark.Text = "Q"
        form.txtUser2.Text = "note"
        Call New MainCommands().UpdateAttributes()
        Assert.Equal("Process Water", Attribute(document, "300", "SERVICE"))
        Assert.Equal("Q", Attribute(document, "300", "P/N_1"))
        Assert.Equal("note", Attribute(document, "300", "USER_2"))
        Assert.Equal("HDPE", Attribute(document, "300", "MODULE"))
        ' SIZE is compared with whatever the size list currently shows, so this test does not
        ' depend on which size another test left selected.
        Assert.Equal(form.lstSize.Text, Attribute(document, "300", "SIZE"))
        form.optIPS.Checked = True
    End Sub

    <Fact>
    Public Sub InfoLinkGivesTheCylinderAndItsLength()
        ' Answering 100 selects the pipe block. InfoLink stores handle 110 of its cylinder in
        ' USERS4 and the cylinder length 120.5 in USERR4.
        Dim document = Drawing.Open("100")
        Call New MainCommands().InfoLink()
        Assert.Equal("110", document.GetVariable("USERS4"))
        Assert.Equal(120.5, document.GetVariable("USERR4"))
    End Sub
End Class
