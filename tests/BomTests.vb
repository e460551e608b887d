Imports System.Collections.Generic
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

''' <summary>
''' The BOM jobs: DrawBOM with its setup dialog, EraseBOM, EraseBubbles, EraseAll, and the rules
''' that they rest on.
''' </summary>
Public Class BomTests
    Private Shared ReadOnly Folder As String = New Bom().WinFolder()

    Friend Shared Function OnLayer(document As AcadDocument, layer As String) As List(Of AcadEntity)
        Dim selection = document.SelectionSets.Add("TEST" & document.SelectionSets.Count)
        selection.Select(AcSelect.acSelectionSetAll, , , New Short() {8}, New Object() {layer})
        Return selection
    End Function

    Private Shared Function Texts(document As AcadDocument, layer As String) As String()
        Return OnLayer(document, layer).Where(Function(e) e.ObjectName = "AcDbText").Select(Function(e) e.TextString).ToArray()
    End Function

    Private Shared Sub SetAttribute(document As AcadDocument, handle As String, tag As String, value As String)
        CType(CType(document.HandleToObject(handle), AcadEntity).GetAttributes(), IEnumerable(Of AcadAttributeReference)).First(Function(a) a.TagString = tag).TextString = value
    End Sub

    ''' <summary>Runs DrawBOM with first-run settings, answering its dialog with Ok; gives the
    ''' lines of the output file, or Nothing without output.</summary>
    Private Shared Function DrawBom(document As AcadDocument, output As Boolean, Optional manual As Boolean = False) As String()
        File.Delete(Folder & "ConfigBOM.ini")
        Dim outputFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SAMPLE.TXT")
        File.Delete(outputFile)
        Dialogs.Answer("Draw Bom Setup", Sub(f)
                                            Dim form = CType(f, frmDrawBomSetup)
                                            form.chkManualBubbles.Checked = manual
                                            form.CheckBoxBomOutPut.Checked = output
                                            form.cmdOk.PerformClick()
                                        End Sub)
        If Not output Then
            Call New MainCommands().DrawBOM()
            Return Nothing
        End If
        Dim message = Dialogs.Dismiss("Output File")
        Call New MainCommands().DrawBOM()
        Assert.Contains("Comma delimited ASCII text written.", message())
        Return File.ReadAllLines(outputFile)
    End Function

    <Fact>
    Public Sub DrawBomDrawsOneRowPerGroupWithBubblesAndWritesTheOutputFile()
        Dim document = Drawing.Open()
        Dim lines = DrawBom(document, True)
        Assert.Equal({"2,2"",Grooved Pipe,Grooved x Grooved,10'-0 1/2"",Chilled Water,P101,1",
                      "1,4"",Pipe,Grooved x Plain,5'-0"",Fire Protection,P102,2"}, lines)
        Assert.Equal({"Qty", "Size", "Description", "End", "Length", "SERVICE", "Code", "Item"}, Texts(document, "BomLayer").Take(8))
        Assert.Equal(8 + 2 * 8, Texts(document, "BomLayer").Length)
        Assert.Equal({"1", "1", "2"}, Texts(document, "BubbleLayer"))
        Assert.Equal("10,2,0", New Bom().GetKeyValue("ConfigBom", "BomHeaderInsert"))
        Assert.Equal("QUANTITY|Qty|1", ModDrawBOM.GetPrivateProfileSection("Fields", Folder & "BOMFields.ini")("QUANTITY"))
    End Sub

    <Fact>
    Public Sub CancelDrawsNothing()
        Dim document = Drawing.Open()
        Dialogs.Answer("Draw Bom Setup", Sub(f) CType(f, frmDrawBomSetup).cmdCancel.PerformClick())
        Call New MainCommands().DrawBOM()
        Assert.Empty(OnLayer(document, "BomLayer"))
        Assert.Empty(OnLayer(document, "BubbleLayer"))
    End Sub

    <Fact>
    Public Sub BubblesAlternateAroundTheirPipeWithLeadersFromTheCircle()
        Dim document = Drawing.Open()
        DrawBom(document, False)
        Dim bubbles = OnLayer(document, "BubbleLayer")
        Dim centers = bubbles.Where(Function(e) e.ObjectName = "AcDbCircle").Select(Function(c) String.Join(",", CType(c.Center, Double()))).ToArray()
        Assert.Equal({"1.125,3,0", "-1.125,13,0", "1.125,23,0"}, centers)
        Dim leader = bubbles.First(Function(e) e.ObjectName = "AcDbLine")
        Dim start = CType(leader.StartPoint, Double())
        Assert.Equal(1.0, Math.Sqrt((start(0) - 1.125) ^ 2 + (start(1) - 3) ^ 2), 6)
        Assert.Equal({0.0, 0.0, 0.0}, CType(leader.EndPoint, Double()))
    End Sub

    <Fact>
    Public Sub ManualBubblesArePlacedAtThePickedPoints()
        Dim document = Drawing.Open("5,6,0", "7,8,0", "9,10,0")
        DrawBom(document, False, manual:=True)
        Dim centers = OnLayer(document, "BubbleLayer").Where(Function(e) e.ObjectName = "AcDbCircle").Select(Function(c) String.Join(",", CType(c.Center, Double()))).ToArray()
        Assert.Equal({"5,6,0", "7,8,0", "9,10,0"}, centers)
    End Sub

    <Fact>
    Public Sub MetricSizesGiveDecimalLengths()
        Dim document = Drawing.Open()
        SetAttribute(document, "300", "SIZE", "114.3MM")
        Assert.Equal("1,114.3MM,Pipe,Grooved x Plain,60.00,Fire Protection,P102,2", DrawBom(document, True)(1))
    End Sub

    <Fact>
    Public Sub SortBlocksGroupsIdenticalPipesHighSortCodeThenLargeSizeFirst()
        Dim document = Drawing.Open()
        SetAttribute(document, "300", "SORT", "5")
        SetAttribute(document, "100", "SIZE", "1-1/2""")
        Dim bom As New Bom
        bom.SetBomSortFields(sDefaultSortFields)
        Dim rows = CType(bom.SortBlocks(), SortItems)
        Assert.Equal({"200", "100", "300"}, Enumerable.Range(1, rows.Count).Select(Function(i) rows(i).Handles_Renamed))
        SetAttribute(document, "100", "SIZE", "2""")
        SetAttribute(document, "300", "SORT", "20")
        rows = CType(bom.SortBlocks(), SortItems)
        Assert.Equal({"300", "100,200"}, Enumerable.Range(1, rows.Count).Select(Function(i) rows(i).Handles_Renamed))
    End Sub

    <Fact>
    Public Sub EraseBomLeavesTheBubbles()
        Dim document = Drawing.Open()
        DrawBom(document, False)
        Call New MainCommands().EraseBom()
        Assert.Empty(OnLayer(document, "BomLayer"))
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
        Assert.NotNull(document.HandleToObject("110"))
    End Sub
End Class
