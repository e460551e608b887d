Imports System.Collections.Generic
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

''' <summary>
''' The BOM jobs: DrawBOM with its setup dialog, EraseBOM, EraseBubbles, EraseAll, and the rules
''' that they rest on.
''' </summary>
Public Class BomTests
    ''' <summary>
    ''' File names are appended straight to this, so the paths below fall inside the folder only if
    ''' it ends with a separator.
    ''' </summary>
    Private Shared ReadOnly Folder As String = New Bom().WinFolder()

    ''' <summary>
    ''' Each call adds a new selection set named from the current count, so the names never clash.
    ''' Filter code 8 is the DXF layer name, and acSelectionSetAll scans the whole drawing.
    ''' </summary>
    Friend Shared Function OnLayer(document As AcadDocument, layer As String) As List(Of AcadEntity)
        Dim selection = document.SelectionSets.Add("TEST" & document.SelectionSets.Count)
        selection.Select(AcSelect.acSelectionSetAll, , , New Short() {8}, New Object() {layer})
        Return selection
    End Function

    ''' <summary>
    ''' Only single-line text entities count, in the order the selection gives them, and the Take
    ''' checks compare in that order.
    ''' </summary>
    Private Shared Function Texts(document As AcadDocument, layer As String) As String()
        Return OnLayer(document, layer).Where(Function(e) e.ObjectName = "AcDbText").Select(Function(e) e.TextString).ToArray()
    End Function

    ''' <summary>
    ''' Each center is joined as x,y,z (e.g. 1.125,3,0), so points compare as plain strings.
    ''' </summary>
    Private Shared Function BubbleCenters(document As AcadDocument) As String()
        Return OnLayer(document, "BubbleLayer").Where(Function(e) e.ObjectName = "AcDbCircle").Select(Function(c) String.Join(",", CType(c.Center, Double()))).ToArray()
    End Function

    ''' <summary>
    ''' First throws when the block has no attribute with that tag, so the test fails rather than
    ''' skipping the change.
    ''' </summary>
    Private Shared Sub SetAttribute(document As AcadDocument, handle As String, tag As String, value As String)
        CType(CType(document.HandleToObject(handle), AcadEntity).GetAttributes(), IEnumerable(Of AcadAttributeReference)).First(Function(a) a.TagString = tag).TextString = value
    End Sub

    ''' <summary>Runs DrawBOM with first-run settings, answering its dialog with Ok; gives the
    ''' lines of the output file, or Nothing without output.</summary>
    Private Shared Function DrawBom(document As AcadDocument, output As Boolean, Optional manual As Boolean = False) As String()
        ' Deleting ConfigBOM.ini makes DrawBOM start from first-run settings, such as the 10,2,0
        ' insert point checked later.
        File.Delete(Folder & "ConfigBOM.ini")
        ' The output file is deleted first, so a stale one can't pass the check.
        Dim outputFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SAMPLE.TXT")
        File.Delete(outputFile)
        ' The answer is registered before the command runs, because the setup dialog opens inside
        ' DrawBOM.
        Dialogs.Answer("Draw Bom Setup", Sub(f)
                                            Dim form = CType(f, frmDrawBomSetup)
                                            form.chkManualBubbles.Checked = manual
                                            form.CheckBoxBomOutPut.Checked = output
                                            form.cmdOk.PerformClick()
                                        End Sub)
        ' Without output no message box is expected, so none is set up to be dismissed.
        If Not output Then
            Call New MainCommands().DrawBOM()
            Return Nothing
        End If
        ' Dismiss gives back a function for the message's text, and it is called only after
        ' DrawBOM has shown the box.
        Dim message = Dialogs.Dismiss("Output File")
        Call New MainCommands().DrawBOM()
        Assert.Contains("Comma delimited ASCII text written.", message())
        Return File.ReadAllLines(outputFile)
    End Function

    <Fact>
    Public Sub DrawBomDrawsOneRowPerGroupWithBubblesAndWritesTheOutputFile()
        Dim document = Drawing.Open()
        Dim lines = DrawBom(document, True)
        ' Columns follow the header order. The two identical pipes merge into item 1 with quantity
        ' 2.
        Assert.Equal({"2,2"",Grooved Pipe,Grooved x Grooved,10'-0 1/2"",Chilled Water,P101,1",
                      "1,4"",Pipe,Grooved x Plain,5'-0"",Fire Protection,P102,2"}, lines)
        Assert.Equal({"Qty", "Size", "Description", "End", "Length", "SERVICE", "Code", "Item"}, Texts(document, "BomLayer").Take(8))
        ' Eight header texts plus two rows of eight cells gives 24 texts.
        Assert.Equal(8 + 2 * 8, Texts(document, "BomLayer").Length)
        ' There is one numbered bubble per pipe: the two pipes of item 1 each show 1, and the
        ' third shows 2.
        Assert.Equal({"1", "1", "2"}, Texts(document, "BubbleLayer"))
        Assert.Equal("10,2,0", New Bom().GetKeyValue("ConfigBom", "BomHeaderInsert"))
        ' Field entries read as attribute|header|width; here QUANTITY is shown as Qty, width 1.
        Assert.Equal("QUANTITY|Qty|1", ModDrawBOM.GetPrivateProfileSection("Fields", Folder & "BOMFields.ini")("QUANTITY"))
    End Sub

    <Fact>
    Public Sub CancelDrawsNothingAndTheFirstRunWritesTheDefaultColumns()
        Dim document = Drawing.Open()
        Dim fieldsFile = Folder & "BOMFields.ini"
        File.Delete(fieldsFile)
        ' Cancel is clicked at once, so nothing may be drawn even though the fields file was just
        ' deleted.
        Dialogs.Answer("Draw Bom Setup", Sub(f) CType(f, frmDrawBomSetup).cmdCancel.PerformClick())
        Call New MainCommands().DrawBOM()
        Assert.Empty(OnLayer(document, "BomLayer"))
        Assert.Empty(OnLayer(document, "BubbleLayer"))
        Dim fields = ModDrawBOM.GetPrivateProfileSection("Fields", fieldsFile)
        Assert.Equal(8, fields.Count)
        ' The missing fields file is still refilled with the eight default columns; the tag
        ' field's entry is looked up by the BOMTagField key.
        Assert.Equal("P/N_1|Piece Mark|8", fields(ModDrawBOM.BOMTagField))

        ' Now a one-field file exists, and cancelling again must leave it as is rather than
        ' restore the defaults.
        File.WriteAllLines(fieldsFile, {"[Fields]", "SIZE=SIZE|Size|6"})
        Dialogs.Answer("Draw Bom Setup", Sub(f) CType(f, frmDrawBomSetup).cmdCancel.PerformClick())
        Call New MainCommands().DrawBOM()
        Assert.Equal({"SIZE|Size|6"}, ModDrawBOM.GetPrivateProfileSection("Fields", fieldsFile).Cast(Of String)())
    End Sub

    <Fact>
    Public Sub BubblesAlternateAroundTheirPipeWithLeadersFromTheCircle()
        Dim document = Drawing.Open()
        DrawBom(document, False)
        Dim bubbles = OnLayer(document, "BubbleLayer")
        ' Bubbles alternate sides, at x = 1.125, -1.125, 1.125, stepping 10 in y from 3 to 23.
        Assert.Equal({"1.125,3,0", "-1.125,13,0", "1.125,23,0"}, BubbleCenters(document))
        Dim leader = bubbles.First(Function(e) e.ObjectName = "AcDbLine")
        Dim start = CType(leader.StartPoint, Double())
        ' The leader starts on the first bubble's circle, one unit from its center (checked to six
        ' decimals), and ends at the origin.
        Assert.Equal(1.0, Math.Sqrt((start(0) - 1.125) ^ 2 + (start(1) - 3) ^ 2), 6)
        Assert.Equal({0.0, 0.0, 0.0}, CType(leader.EndPoint, Double()))
    End Sub

    <Fact>
    Public Sub ManualBubblesArePlacedAtThePickedPoints()
        ' The three points answer the picks in order, one per bubble.
        Dim document = Drawing.Open("5,6,0", "7,8,0", "9,10,0")
        DrawBom(document, False, manual:=True)
        Assert.Equal({"5,6,0", "7,8,0", "9,10,0"}, BubbleCenters(document))
    End Sub

    <Fact>
    Public Sub MetricSizesGiveDecimalLengths()
        Dim document = Drawing.Open()
        SetAttribute(document, "300", "SIZE", "114.3MM")
        ' This is the second output line. With a millimetre size, the 5'-0" length of the default
        ' run comes out in decimal inches as 60.00.
        Assert.Equal("1,114.3MM,Pipe,Grooved x Plain,60.00,Fire Protection,P102,2", DrawBom(document, True)(1))
    End Sub

    <Fact>
    Public Sub SortBlocksGroupsIdenticalPipesHighSortCodeThenLargeSizeFirst()
        Dim document = Drawing.Open()
        ' With sort code 5 on 300 and a smaller size on 100, neither matches 200 any more. The
        ' order is 200 (2"), then 100 (1-1/2"), then 300.
        SetAttribute(document, "300", "SORT", "5")
        SetAttribute(document, "100", "SIZE", "1-1/2""")
        Dim bom As New Bom
        bom.SetBomSortFields(sDefaultSortFields)
        Dim rows = CType(bom.SortBlocks(), SortItems)
        ' SortItems is indexed from 1; BlockHandles holds a row's handles joined by commas.
        Assert.Equal({"200", "100", "300"}, Enumerable.Range(1, rows.Count).Select(Function(i) rows(i).BlockHandles))
        SetAttribute(document, "100", "SIZE", "2""")
        SetAttribute(document, "300", "SORT", "20")
        rows = CType(bom.SortBlocks(), SortItems)
        ' With equal sizes again, 100 and 200 merge into one row, and sort code 20 puts 300 first.
        Assert.Equal({"300", "100,200"}, Enumerable.Range(1, rows.Count).Select(Function(i) rows(i).BlockHandles))
        SetAttribute(document, "200", "SORT", "")
        rows = CType(bom.SortBlocks(), SortItems)
        ' An empty sort code on 200 splits it from 100 again and places it last.
        Assert.Equal({"300", "100", "200"}, Enumerable.Range(1, rows.Count).Select(Function(i) rows(i).BlockHandles))
    End Sub

    <Fact>
    Public Sub EraseBomLeavesTheBubbles()
        Dim document = Drawing.Open()
        DrawBom(document, False)
        Call New MainCommands().EraseBom()
        Assert.Empty(OnLayer(document, "BomLayer"))
        ' The bubble layer still holds nine entities after the table is erased.
        Assert.Equal(9, OnLayer(document, "BubbleLayer").Count)
    End Sub

    <Fact>
    Public Sub EraseBubblesLeavesTheTable()
        Dim document = Drawing.Open()
        DrawBom(document, False)
        Call New MainCommands().EraseBubbles()
        Assert.Empty(OnLayer(document, "BubbleLayer"))
        Assert.NotEmpty(OnLayer(document, "BomLayer"))
    End Sub

    <Fact>
    Public Sub EraseAllErasesBoth()
        Dim document = Drawing.Open()
        DrawBom(document, False)
        Call New MainCommands().EraseAll()
        Assert.Empty(OnLayer(document, "BubbleLayer"))
        Assert.Empty(OnLayer(document, "BomLayer"))
        ' Handle 110 still resolves, so entities on other layers survive EraseAll.
        Assert.NotNull(document.HandleToObject("110"))
    End Sub

    Private Shared Sub ClickHeader(form As frmDrawBomSetup, column As Integer)
        ' OnColumnClick is protected, so it is called through reflection to raise ColumnClick as a
        ' header click would.
        GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.lv, {New ColumnClickEventArgs(column)})
    End Sub

    <Fact>
    Public Sub SetupDialogAddsAndModifiesColumns()
        Dim document = Drawing.Open()
        Dialogs.Answer("Draw Bom Setup", Sub(f)
                                            Dim form = CType(f, frmDrawBomSetup)
                                            form.chkManualBubbles.Checked = False
                                            form.CheckBoxBomOutPut.Checked = False
                                            Dialogs.Dismiss("BelreLia")
                                            ' Each pass sets up the Add Item answer first, since
                                            ' cmdAdd opens that dialog.
                                            For Each column In {"Weight|WGHT", "User|USER_1"}
                                                Dialogs.Answer("Add Item", Sub(a)
                                                                              Dim add = CType(a, frmAddItem)
                                                                              add.txtDesc.Text = column.Split("|"c)(0)
                                                                              add.txtAttName.Text = column.Split("|"c)(1)
                                                                              add.txtWidth.Text = "2"
                                                                              add.cmdOk.PerformClick()
                                                                          End Sub)
                                                form.cmdAdd.PerformClick()
                                            Next
                                            ' The first field, QUANTITY, comes out headed Count,
                                            ' so this click leaves it as the entry that cmdMod
                                            ' edits.
                                            ClickHeader(form, 0)
                                            form.txtDesc.Text = "Count"
                                            form.cmdMod.PerformClick()
                                            form.cmdOk.PerformClick()
                                            ' A dialog left disabled by a failed add is ended, so that the asserts tell.
                                            If form.Visible Then form.DialogResult = DialogResult.Cancel
                                        End Sub)
        Call New MainCommands().DrawBOM()
        Dim fields = ModDrawBOM.GetPrivateProfileSection("Fields", Folder & "BOMFields.ini")
        ' The added columns follow the original eight, taking attribute name, description and
        ' width from the Add Item boxes.
        Assert.Equal({"QUANTITY|Count|1", "SIZE|Size|1.5", "DESC|Description|8", "ENDCOND|End|1.5", "PIPELENGTH|Length|2", "SERVICE|SERVICE|2", "P/N_1|Code|2", "ITEM|Item|1", "WGHT|Weight|2", "USER_1|User|2"}, fields.Cast(Of String)())
        Assert.Equal({"Count", "Size"}, Texts(document, "BomLayer").Take(2))
    End Sub

    <Fact>
    Public Sub SetupDialogModifiesNumericSettingsOnlyWithNumbersAndPicksTheInsertPoint()
        ' The first pick is answered with 30,40,0 and the second with an empty answer.
        Drawing.Open("30,40,0", "")
        File.Delete(Folder & "ConfigBOM.ini")
        Dim enabled As New List(Of Boolean)
        Dialogs.Answer("Draw Bom Setup", Sub(f)
                                            Dim form = CType(f, frmDrawBomSetup)
                                            Dim rows = form.lstView.Items.Cast(Of ListViewItem)()
                                            rows.First(Function(r) r.Text = "ItemHeight").Selected = True
                                            ' A non-numeric value keeps cmdModLst disabled for
                                            ' ItemHeight, while 0.75 enables it.
                                            form.txtValue.Text = "tall"
                                            enabled.Add(form.cmdModLst.Enabled)
                                            form.txtValue.Text = "0.75"
                                            enabled.Add(form.cmdModLst.Enabled)
                                            form.cmdModLst.PerformClick()
                                            rows.First(Function(r) r.Text = "ItemHeight").Selected = False
                                            rows.First(Function(r) r.Text = "BomLayer").Selected = True
                                            ' BomLayer takes text, so Table enables the button as
                                            ' well.
                                            form.txtValue.Text = "Table"
                                            enabled.Add(form.cmdModLst.Enabled)
                                            form.cmdModLst.PerformClick()
                                            form.cmdPick.PerformClick()
                                            ' The second pick meets the empty answer, and the
                                            ' stored point stays 30,40,0.
                                            form.cmdPick.PerformClick()
                                            form.chkManualBubbles.Checked = False
                                            form.CheckBoxBomOutPut.Checked = False
                                            form.cmdOk.PerformClick()
                                        End Sub)
        Call New MainCommands().DrawBOM()
        Assert.Equal({False, True, True}, enabled)
        Assert.Equal("0.75", New Bom().GetKeyValue("ConfigBom", "ItemHeight"))
        Assert.Equal("Table", New Bom().GetKeyValue("ConfigBom", "BomLayer"))
        Assert.Equal("30,40,0", New Bom().GetKeyValue("ConfigBom", "BomHeaderInsert"))
    End Sub

    <Fact>
    Public Sub AddItemNeedsAllThreeFieldsAndANumericWidth()
        Dim add As New frmAddItem
        add.txtDesc.Text = "Weight"
        add.txtAttName.Text = "WGHT"
        ' OK stays disabled while the width is empty.
        Assert.False(add.cmdOk.Enabled)
        ' A width that isn't a number also keeps OK disabled.
        add.txtWidth.Text = "wide"
        Assert.False(add.cmdOk.Enabled)
        add.txtWidth.Text = "2.5"
        Assert.True(add.cmdOk.Enabled)
        ' Clearing the description disables OK again.
        add.txtDesc.Text = ""
        Assert.False(add.cmdOk.Enabled)
    End Sub

    <Fact>
    Public Sub IniSettingsAreMatchedWithoutCaseAndTrimmed()
        Dim bom As New Bom
        File.Delete(Folder & "ConfigBOM.ini")
        bom.SetKeyValue("ConfigBom", "BomLayer", "Pipes")
        ' Section and key match without case, so this overwrites Pipes, and the padding is gone on
        ' read.
        bom.SetKeyValue("CONFIGBOM", "bomlayer", "  Table  ")
        ' The same key in another section is kept apart.
        bom.SetKeyValue("Other", "BomLayer", "Elsewhere")
        Assert.Equal("Table", bom.GetKeyValue("configbom", "BOMLAYER"))
        ' A missing key reads as an empty string.
        Assert.Equal("", bom.GetKeyValue("ConfigBom", "Missing"))
        Dim fieldsFile = Path.Combine(Path.GetTempPath(), "fields.ini")
        ' The spaces around the equals sign, the empty value and the second section test what the
        ' reader keeps.
        IO.File.WriteAllLines(fieldsFile, {"[Fields]", "SIZE = SIZE|Size|6", "EMPTY=", "[Other]", "DESC=DESC|Description|25"})
        Dim fields = ModDrawBOM.GetPrivateProfileSection("fields", fieldsFile)
        ' Only SIZE remains: the valueless entry and the other section are left out, and the
        ' spaces are trimmed.
        Assert.Equal({"SIZE|Size|6"}, fields.Cast(Of String)())
        ' Lookup by key ignores case too.
        Assert.Equal("SIZE|Size|6", fields("size"))
        ' A missing file gives an empty collection, not an error.
        Assert.Empty(ModDrawBOM.GetPrivateProfileSection("Fields", fieldsFile & ".missing"))
    End Sub
End Class
