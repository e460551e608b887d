' Draws a bill-of-materials table and numbered item bubbles in the model space of the active
' AutoCAD drawing, and can also write the table rows to a comma-delimited text file beside the
' drawing. DrawBom drives the run. It seeds missing settings, fills and shows the setup dialog,
' saves the edited values and loads them into the shared oBom object through GetBOMLastSettings.
' It then clears the target layers and draws the header, one row per sort group from
' oBom.SortBlocks, and one bubble per block in each group. Column definitions come from the Fields
' section of BOMFields.ini as "tag|header|width" strings, and table and bubble settings come from
' the ConfigBom section. The same layer-clearing routine backs the Erase commands, so redrawing
' replaces the previous table instead of stacking on it.
Option Strict Off
Option Explicit On

Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System
Imports System.IO
Imports System.Text
Imports cadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core


Module ModDrawBOM
    ''' <summary>
    ''' Section of BOMFields.ini where each entry defines one table column as "attribute tag|header
    ''' text|column width"; the order in which the entries are returned gives the left-to-right
    ''' column order.
    ''' </summary>
    Public Const FieldSections As String = "Fields"
    ''' <summary>
    ''' Shared settings holder: GetBOMLastSettings fills its layer, size, style and bubble fields,
    ''' the drawing routines read them, and InsertSortBub also changes its bubble offset fields
    ''' between calls.
    ''' </summary>
    Public oBom As New Bom
    ''' <summary>
    ''' Replaced with a fresh form at the start of each DrawBom run, so FillOutList adds its two
    ''' list columns to an empty list view.
    ''' </summary>
    Public frmDrawBomSetup As New frmDrawBomSetup
    Public Const SetupFile As String = "ConfigBOM.ini"
    Public Const BomFieldsFile As String = "BOMFields.ini"
    ''' <summary>
    ''' Section name holding the table dimensions, layers, text styles and bubble options.
    ''' </summary>
    Public Const BomDimensions As String = "ConfigBom"
    ''' <summary>
    ''' Set from the dialog's output check box in DrawBom; when True, each row's values are
    ''' collected and written to a .TXT file.
    ''' </summary>
    Public bCreateBOMOutputFile As Boolean
    ''' <summary>
    ''' Approximates 3π/2 radians, the straight-down direction passed to PolarPoint to step from a
    ''' row's top edge to its bottom edge.
    ''' </summary>
    Private Const DownRadian270 As Double = 4.71239
    ''' <summary>
    ''' Top-left corner of the table, parsed as x,y,z from the BomHeaderInsert setting; DrawBom
    ''' works on copies, so this stays unchanged while drawing.
    ''' </summary>
    Private dBOMHeaderInsert(2) As Double
    ''' <summary>
    ''' Fallback bubble radius, used when the configured radius is zero or no circle is found in the
    ''' bubble block.
    ''' </summary>
    Private Const DEFBubRadius As Double = 0.5
    Public Const InfoLayer As String = "VIC_INFO"
    Public Const PipeInfoLayer As String = "INFO"
    ''' <summary>
    ''' Decimal places for pipe lengths whose SIZE attribute ends in MM.
    ''' </summary>
    Private Const MetricDecimalSizePrecision As Short = 2
    ''' <summary>
    ''' Column whose value is joined with the block's P/N_2 attribute to form one piece mark.
    ''' </summary>
    Public Const BOMTagField As String = "P/N_1"
    ''' <summary>
    ''' Used when the BomSortFields setting is empty; passed to oBom.SetBomSortFields.
    ''' </summary>
    Public Const sDefaultSortFields As String = "SIZE,ENDCOND,PIPELENGTH,SORT"

    ''' <summary>
    ''' Pass-through to the Kernel32 wrapper; callers pre-fill the buffer with nulls and pass its
    ''' length, so the section text ("key=value" pairs separated by null characters) has room to be
    ''' written.
    ''' </summary>
    Public Function ApiGetPrivateProfileSection(ByVal lpApplicationName As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Return Kernel32.GetPrivateProfileSection(lpApplicationName, lpReturnedString, nSize, lpFileName)
    End Function
    Public Declare Function ApiGetPrivateProfileSectionNames Lib "kernel32.dll" Alias "GetPrivateProfileSectionNamesA" (ByVal llpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Resolved on each access from the active document, so every drawing call targets whichever
    ''' drawing is current at that moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            Return cadApp.DocumentManager.MdiActiveDocument.GetAcadDocument
        End Get
    End Property
    ''' <summary>
    ''' Show opens the toolbar form modelessly, so the drawing stays usable while it is open.
    ''' </summary>
    Public Sub FloatingTool()
        Dim aForm As frmToolBar
        aForm = New frmToolBar
        aForm.Show()
    End Sub
    ''' <summary>
    ''' Runs the whole BOM draw. Any error jumps to l_Error, which reports it and leaves in the
    ''' drawing whatever lines and text were already added.
    ''' </summary>
    Public Sub DrawBom()
        On Error GoTo l_Error
        Dim dWidth As Double
        Dim dHalfWidth As Double
        Dim dItemCount As Double
        Dim iSortIdx As Short
        Dim dFirstInsert, dSecondInsert, dPoint2, dthirdInsert As Object
        Dim oSortItem As SortItem
        Dim oSortItems As SortItems
        Dim oText As AcadText
        Dim oBomText As Object
        Dim varAttributes, varHandles, varColumnInsert, varHandle, varData As Object
        Dim sLine As String
        Dim i As Object
        Dim fso, tsBOMOutput As Object
        Dim sFilename, sBomFileInfo, sOUTPUTILEName As String
        Dim sCurrentInfoAttr, sCurrentDataAttr, sValue, sTagValue As String
        Dim colFieldKeys As New Collection
        Dim colBOMOutput As Collection
        Dim oLine As AcadLine
        Dim sInfoFileName As String
        Dim sLastOutput As String

        frmDrawBomSetup = New frmDrawBomSetup
        ' Row number shown in the ITEM column and in the bubbles; it starts at 1 and goes up once
        ' per sort group.
        dItemCount = 1
        If oBom Is Nothing Then oBom = New Bom
        sInfoFileName = oBom.WinFolder & BomFieldsFile

        'dont assume user has this so spoonfeed
        If Not System.IO.File.Exists(sInfoFileName) Then
            ' Without a field file no columns would exist, so eight default columns are written;
            ' their widths are drawing units and add up to 3+6+25+8+6+6+8+8 = 70 units of table
            ' width.
            oBom.SetKeyValueFields(ModDrawBOM.FieldSections, "ITEM", "ITEM|Item|3")
            oBom.SetKeyValueFields(ModDrawBOM.FieldSections, "SIZE", "SIZE|Size|6")
            oBom.SetKeyValueFields(ModDrawBOM.FieldSections, "DESC", "DESC|Description|25")
            oBom.SetKeyValueFields(ModDrawBOM.FieldSections, ModDrawBOM.BOMTagField, "P/N_1|Piece Mark|8")
            oBom.SetKeyValueFields(ModDrawBOM.FieldSections, "SERVICE", "SERVICE|Service|6")
            oBom.SetKeyValueFields(ModDrawBOM.FieldSections, "WGHT", "WGHT|Weight|6")
            oBom.SetKeyValueFields(ModDrawBOM.FieldSections, "QUANTITY", "QUANTITY|Quantity|8")
            oBom.SetKeyValueFields(ModDrawBOM.FieldSections, "PIPELENGTH", "PIPELENGTH|Pipe Length|8")
        End If

        'set defaults if settings not available???
        sLine = oBom.GetKeyValue(BomDimensions, "ItemHeight")
        ' ItemHeight serves as the marker for an initialized settings section; if it is blank,
        ' every default key in SetInitalValues is written again.
        If Len(sLine) = 0 Then
            SetInitalValues()
        End If

        colBOMOutput = New Collection
        'GET FIELDS FOR BOM
        colFieldKeys = GetPrivateProfileSection(FieldSections, sInfoFileName)
        ' The dialog receives the column list before it is shown.
        frmDrawBomSetup.oColumns = colFieldKeys

        ' Must run after the form is created and before ShowDialog, since it fills the form's list
        ' view and controls from ConfigBOM.ini.
        FillOutList()
        ' The text-file choice is remembered between sessions in the per-user VB settings store
        ' under BOM, LastSettings, UseOutPut as "1" or "0"; the default "0" means off.
        sLastOutput = GetSetting("BOM", "LastSettings", "UseOutPut", "0")
        If sLastOutput = "1" Then
            frmDrawBomSetup.CheckBoxBomOutPut.Checked = True
        Else
            frmDrawBomSetup.CheckBoxBomOutPut.Checked = False
        End If
        frmDrawBomSetup.ShowDialog()
        ' Hands keyboard focus back to the drawing after the modal dialog, so later point prompts
        ' for manual bubbles go to the drawing window.
        Autodesk.AutoCAD.Internal.Utils.SetFocusToDwgView()
        If frmDrawBomSetup.CheckBoxBomOutPut.Checked = True Then
            bCreateBOMOutputFile = True
            SaveSetting("BOM", "LastSettings", "UseOutPut", "1")
        Else
            bCreateBOMOutputFile = False
            SaveSetting("BOM", "LastSettings", "UseOutPut", "0")
        End If

        ' The check box choice is saved above even when the dialog is cancelled; only bok decides
        ' whether anything is drawn.
        If frmDrawBomSetup.bok = False Then
            frmDrawBomSetup.Close()
            Exit Sub
        End If
        'save keys and close
        SaveValues()
        frmDrawBomSetup.Close()

        'get list of keys and lengths from combined (now holds user entries)
        colFieldKeys = GetPrivateProfileSection(FieldSections, sInfoFileName)
        'get all the Bom Draw settings
        GetBOMLastSettings()

        'find dWidth of all columns
        dWidth = 0
        ' dBOMHeaderInsert was just filled by GetBOMLastSettings; CopyArray gives a separate
        ' array, so moving dthirdInsert down row by row does not move the stored corner.
        dthirdInsert = VB6.CopyArray(dBOMHeaderInsert)

        ' Each of the four layers is created if missing, thawed and turned on, then emptied of all
        ' its entities, so the previous table and bubbles disappear before the new ones are drawn;
        ' when several settings name the same layer, as the defaults do, it is simply cleared
        ' again.
        With oBom

            sValue = oBom.sBOMLayerName
            DoLayerControl(sValue)

            sValue = oBom.sBUBLayerName
            DoLayerControl(sValue)

            sValue = oBom.sBomTextLayer
            DoLayerControl(sValue)

            sValue = .sBomHeaderTextLayer
            DoLayerControl(sValue)
        End With
        ' First pass totals the column widths to get the full table width; widths that are not
        ' numeric are left out of the total.
        For Each i In colFieldKeys
            varData = Split(i, "|")
            sTagValue = varData(0)
            sCurrentInfoAttr = varData(1)
            sCurrentDataAttr = varData(2)
            If IsNumeric(sCurrentDataAttr) = True Then
                dWidth = CDbl(sCurrentDataAttr) + dWidth
            End If

        Next i

        ' Next insert point start to start a width
        dSecondInsert = ThisDrawing.Utility.PolarPoint(dthirdInsert, 0, dWidth)

        'Make some lines to define the bom table
        oLine = ThisDrawing.ModelSpace.AddLine(dthirdInsert, dSecondInsert)
        ' The line just added is the top border, from the corner to the corner plus the total
        ' width, e.g. (10,2) to (80,2) with the default corner and columns.
        oLine.Layer = oBom.sBOMLayerName

        ' From here varColumnInsert walks along a row's top edge one column at a time, and
        ' dFirstInsert marks the matching bottom point. dthirdInsert and dSecondInsert hold the
        ' left and right ends of each horizontal line, and only their Y values change.
        varColumnInsert = VB6.CopyArray(dthirdInsert)
        dFirstInsert = VB6.CopyArray(dthirdInsert)

        'make horz lines for header
        dFirstInsert(1) = dFirstInsert(1) - oBom.dHeadHgt

        ' Left border of the header, from the top corner down one header height, e.g. (10,2) to
        ' (10,1.5) with HeaderHeight 0.5.
        oLine = ThisDrawing.ModelSpace.AddLine(varColumnInsert, dFirstInsert)
        oLine.Layer = oBom.sBOMLayerName

        ' Left-aligned text sits one text height in from the cell's lower-left corner, in both X
        ' and Y.
        dPoint2 = VB6.CopyArray(dFirstInsert)
        dPoint2(1) = dPoint2(1) + oBom.dTextHeight
        dPoint2(0) = dPoint2(0) + oBom.dTextHeight

        ' Create 2 points to draw the box lines  
        dthirdInsert(1) = dFirstInsert(1)
        ' Both ends are dropped to the header's bottom edge, giving the line that separates the
        ' header from the first row.
        dSecondInsert(1) = dFirstInsert(1)

        oLine = ThisDrawing.ModelSpace.AddLine(dthirdInsert, dSecondInsert)
        oLine.Layer = oBom.sBOMLayerName

        'get key and sizes off string
        dWidth = 0
        ' Second pass draws each column's header text and its right-hand vertical line. Here the
        ' width is converted without an IsNumeric check, so a non-numeric width raises an error
        ' and ends DrawBom through l_Error.
        For Each i In colFieldKeys
            varData = Split(i, "|")
            sCurrentInfoAttr = varData(1)
            sCurrentDataAttr = varData(2)
            dWidth = CDbl(sCurrentDataAttr)

            ' Justification was uppercased when loaded, so "center" in any case selects this
            ' branch; any other value places the text left-aligned at dPoint2.
            If oBom.sHeaderTextJustification = "CENTER" Then
                dHalfWidth = dWidth / 2
                ' Center of the header cell: half the column width right of its top-left corner,
                ' then half the header height down.
                oBomText = ThisDrawing.Utility.PolarPoint(varColumnInsert, 0, dHalfWidth)
                oBomText = ThisDrawing.Utility.PolarPoint(oBomText, DownRadian270, oBom.dHeadHgt / 2)
                oText = ThisDrawing.ModelSpace.AddText(sCurrentInfoAttr, oBomText, oBom.dHeaderTextHeight)
                ' With middle-center alignment AutoCAD positions text by TextAlignmentPoint rather
                ' than the insertion point, so the point is assigned after the alignment is set.
                oText.Alignment = AcAlignment.acAlignmentMiddleCenter
                oText.TextAlignmentPoint = oBomText
            Else
                oText = ThisDrawing.ModelSpace.AddText(sCurrentInfoAttr, dPoint2, oBom.dHeaderTextHeight)
            End If
            oText.Layer = oBom.sBomHeaderTextLayer
            oText.StyleName = oBom.sBomHeaderStyleName

            'put down one symbol height + 1 vert
            varColumnInsert = ThisDrawing.Utility.PolarPoint(varColumnInsert, 0, dWidth)
            ' Next insert point start to start a symbol height
            dFirstInsert = ThisDrawing.Utility.PolarPoint(varColumnInsert, DownRadian270, oBom.dHeadHgt)
            ' Right border of this column in the header, from the column's top-right corner down
            ' one header height.
            oLine = ThisDrawing.ModelSpace.AddLine(varColumnInsert, dFirstInsert)
            oLine.Layer = oBom.sBOMLayerName
            ' Prepares the left-aligned text point for the next column, measured from this
            ' column's bottom-right corner, which is the next column's bottom-left corner.
            dPoint2 = VB6.CopyArray(dFirstInsert)
            dPoint2(0) = dPoint2(0) + oBom.dTextHeight
            dPoint2(1) = dPoint2(1) + oBom.dTextHeight

        Next i

        ' Each sort item becomes one table row: its InfoAttributes supply the cell values and its
        ' BlockHandles list the blocks it groups.
        oSortItems = oBom.SortBlocks()

        For iSortIdx = 1 To oSortItems.Count
            oSortItem = oSortItems(iSortIdx)
            varAttributes = oSortItem.InfoAttributes

            ' X returns to the table's left edge while Y still holds the bottom of the previous
            ' row (the header on the first pass), so each new row is stacked directly below; e.g.
            ' a header bottom of 1.5 with ItemHeight 0.5 gives a row bottom of 1.0.
            dFirstInsert(0) = dthirdInsert(0)
            varColumnInsert = VB6.CopyArray(dFirstInsert)
            dFirstInsert(1) = dFirstInsert(1) - oBom.dItemHgt

            dthirdInsert(1) = dFirstInsert(1)
            dSecondInsert(1) = dFirstInsert(1)

            'make horz lines for subsequent rows
            oLine = ThisDrawing.ModelSpace.AddLine(dthirdInsert, dSecondInsert)
            oLine.Layer = oBom.sBOMLayerName

            'make vert lines
            oLine = ThisDrawing.ModelSpace.AddLine(varColumnInsert, dFirstInsert)
            oLine.Layer = oBom.sBOMLayerName

            dPoint2 = VB6.CopyArray(dFirstInsert)
            dPoint2(1) = dPoint2(1) + oBom.dTextHeight
            dPoint2(0) = dPoint2(0) + oBom.dTextHeight
            'get key and sizes off string
            sBomFileInfo = ""
            ' make vert lines
            For Each i In colFieldKeys
                ' Here the attribute tag (the first field), not the header text, selects the
                ' value.
                varData = Split(i, "|")
                sCurrentInfoAttr = varData(0)
                sCurrentDataAttr = varData(2)

                'get the value of the key
                sValue = GetValueFromAttributes(varAttributes, sCurrentInfoAttr, oSortItem, dItemCount)
                ' For the piece mark column the P/N_2 value is appended with no separator, e.g.
                ' "A12" and "B" give "A12B".
                If sCurrentInfoAttr = ModDrawBOM.BOMTagField Then
                    sValue = sValue & GetValueFromAttributes(varAttributes, "P/N_2", oSortItem, dItemCount)
                End If
                ' Values are joined with commas in column order, empty ones included, so every
                ' output line has one field per column; values are written as they are, without
                ' quoting.
                If bCreateBOMOutputFile Then
                    If Len(sBomFileInfo) = 0 Then
                        sBomFileInfo = sValue
                    Else
                        sBomFileInfo = sBomFileInfo & "," & sValue
                    End If
                End If


                ' Place the text in the bom
                If Len(sValue) <> 0 Then

                    ' Empty cells get no text entity, but the column lines are still drawn.
                    oBomText = ThisDrawing.ModelSpace.AddText(sValue, dPoint2, oBom.dTextHeight)

                    oBomText.Layer = oBom.sBomTextLayer
                    oBomText.StyleName = oBom.sBomItemStyleName
                End If

                ' The width string converts implicitly under Option Strict Off; rows step right by
                ' the same widths as the header, so their vertical lines line up with it.
                dWidth = sCurrentDataAttr

                varColumnInsert = ThisDrawing.Utility.PolarPoint(varColumnInsert, 0, dWidth)
                dFirstInsert = ThisDrawing.Utility.PolarPoint(varColumnInsert, DownRadian270, oBom.dItemHgt)

                oLine = ThisDrawing.ModelSpace.AddLine(varColumnInsert, dFirstInsert)
                oLine.Layer = oBom.sBOMLayerName

                dPoint2 = VB6.CopyArray(dFirstInsert)
                dPoint2(0) = dPoint2(0) + oBom.dTextHeight
                dPoint2(1) = dPoint2(1) + oBom.dTextHeight

            Next i

            ' One output line per row, added in the order the rows are drawn.
            If bCreateBOMOutputFile Then colBOMOutput.Add(sBomFileInfo)

            varHandles = oSortItem.BlockHandles
            varHandle = Split(varHandles, ",")

            ' Each block in this group gets a bubble showing the row number, so a group of three
            ' blocks gets three bubbles with the same number.
            For Each varData In varHandle
                InsertSortBub(CStr(varData), CStr(dItemCount))
            Next
            dItemCount = dItemCount + 1
        Next

        '*********WRITE OUT COMMA DELIMTED LIST HERE********
        If bCreateBOMOutputFile Then
            ' From here errors are skipped instead of reported, so a failure while writing the
            ' file shows no message.
            On Error Resume Next
            If Not colBOMOutput Is Nothing Then
                If colBOMOutput.Count > 0 Then

                    ' Only the file name part is uppercased, so that Replace, which compares
                    ' case-sensitively by default, finds ".DWG"; e.g. "C:\Jobs\Plan.dwg" becomes
                    ' "C:\Jobs\PLAN.TXT".
                    sFilename = Path.Combine(Path.GetDirectoryName(cadApp.DocumentManager.MdiActiveDocument.Name), UCase(Path.GetFileName(cadApp.DocumentManager.MdiActiveDocument.Name)))
                    sOUTPUTILEName = Replace(sFilename, ".DWG", ".TXT")
                    fso = CreateObject("Scripting.FileSystemObject")

                    ' Opened with overwrite set to True, so an earlier output file with the same
                    ' name is replaced.
                    tsBOMOutput = fso.CreateTextFile(sOUTPUTILEName, True)
                    For Each varData In colBOMOutput
                        tsBOMOutput.WriteLine(CStr(varData))
                    Next varData
                    tsBOMOutput.Close()
                    MsgBox("Comma delimited ASCII text written." & Chr(13) & sOUTPUTILEName, _
                               vbInformation, "Output File")
                End If
            End If
        End If

        ' A normal finish leaves here and skips the error report below.
        Exit Sub
l_Error:
        MsgBox("DrawBOM: ->" & Err.Description, vbOKOnly + vbCritical, "Error")
    End Sub
    ''' <summary>
    ''' Reads one INI section into a Collection of values keyed by their key names, in the order the
    ''' API returns them; DrawBom uses it for the column definitions.
    ''' </summary>
    Public Function GetPrivateProfileSection(ByRef SectionName As String, ByRef filename As String) As Collection
        Dim Dummy As String
        Dim Result As Object
        Dim nDummy As Integer
        Dim sTotSection As Collection
        Dim tSect, tKey, tValue As String
        Dim Count, T As Integer
        sTotSection = New Collection
        ' Room for 40 KB of section text; when a section is longer, the API cuts it short and
        ' returns the buffer size minus two.
        nDummy = 40 * 1024
        Dummy = New String(Chr(0), nDummy)
        tSect = SectionName & vbNullChar
        tKey = filename & vbNullChar
        nDummy = ApiGetPrivateProfileSection(tSect, _
                    Dummy, _
                    nDummy, _
                    tKey)
        ' The API returns the character count without the final terminating null, so dropping one
        ' more character removes the null after the last pair and Split yields one string per
        ' pair; e.g. "A=1<null>B=2<null>" with count 8 becomes "A=1<null>B=2" and splits into two
        ' entries. A zero return (a missing or empty section) gives an empty collection.
        If (nDummy > 1) Then
            Result = Split(Left(Dummy, nDummy - 1), vbNullChar)
            For T = LBound(Result) To UBound(Result)
                Count = InStr(Result(T), "=")
                ' Lines without "=", or starting with "=", are skipped, as are pairs whose value
                ' is blank after trimming.
                If (Count > 1) Then
                    tKey = Trim(Left(Result(T), Count - 1))
                    tValue = Trim(Mid(Result(T), Count + 1))
                    If Len(tValue) > 0 Then
                        ' The key name becomes the Collection key, which VB compares without
                        ' regard to case, so a key name repeated in the section makes Add raise an
                        ' error that reaches the caller.
                        sTotSection.Add(tValue, tKey)
                    End If
                End If
            Next T
        End If
        GetPrivateProfileSection = sTotSection
    End Function
    ''' <summary>
    ''' Finds a cell value for one column of one row. A block attribute with a matching tag wins,
    ''' compared without regard to case; only when none matches are ITEM, QUANTITY and PIPELENGTH
    ''' (and their aliases) computed. Any other name, and any error, falls through to l_Error and
    ''' yields an empty string.
    ''' </summary>
    Private Function GetValueFromAttributes(ByRef varAttributes As Object, ByRef sKey As String, _
                                            ByRef oSortItem As SortItem, _
                                            ByVal dItemCount As Double) As String
        Dim sBaseHandle As String
        Dim sBlocksHandles As String
        Dim idx As Short
        Dim sTagString As String
        Dim varBaseHandle As Object
        Dim varBlocksHandles As Object
        On Error GoTo l_Error
        For idx = LBound(varAttributes) To UBound(varAttributes)
            sTagString = varAttributes(idx).TagString
            If UCase(sTagString) = UCase(sKey) Then
                Return varAttributes(idx).TextString
            End If
        Next
        Select Case UCase(sKey)
            Case "ITEM", "ITEMCOUNT", "ID"
                Return CStr(dItemCount)
            Case "QUANTITY", "AMOUNT", "COUNT", "SORTCOUNT"
                ' Quantity is the number of comma-separated handles, e.g. "2A1,2A2,2A3" gives
                ' UBound 2 plus 1, so 3.
                sBlocksHandles = oSortItem.BlockHandles
                varBlocksHandles = Split(sBlocksHandles, ",")
                Return CStr(UBound(varBlocksHandles) + 1)
            Case "PIPELENGTH"
                ' Pipe length is read from the first block in the group only; a length of zero or
                ' less leaves the cell empty.
                sBlocksHandles = oSortItem.BlockHandles
                varBaseHandle = Split(sBlocksHandles, ",")
                sBaseHandle = varBaseHandle(0)
                Dim dLength As Double
                dLength = GetPipeLengthFromHandle(sBaseHandle)
                If dLength <= 0 Then Return ""
                ' Metric sizes print as decimals with MetricDecimalSizePrecision places; all
                ' others print in architectural feet-and-inches with precision value 4.
                If IsMetricSize(varAttributes) = True Then
                    Return ThisDrawing.Utility.RealToString(dLength, AcUnits.acDecimal, MetricDecimalSizePrecision)
                Else
                    Return ThisDrawing.Utility.RealToString(dLength, AcUnits.acArchitectural, 4)

                End If
        End Select
l_Error:
        Return ""
    End Function
    ''' <summary>
    ''' Decides units from the first attribute tagged SIZE: True when its text ends in "MM" in any
    ''' case, e.g. "100mm". With no SIZE attribute the function ends at its default of False.
    ''' </summary>
    Private Function IsMetricSize(ByRef varAttributes As Object) As Boolean
        Dim idx As Short
        Dim sTagString As String
        On Error Resume Next
        For idx = LBound(varAttributes) To UBound(varAttributes)
            sTagString = varAttributes(idx).TagString
            If UCase(sTagString) = UCase("SIZE") Then
                If UCase(varAttributes(idx).TextString) Like "*MM" Then
                    Return True
                Else
                    Return False
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Places one numbered bubble for the block with the given handle and draws a leader from the
    ''' bubble's edge to the block's insertion point.
    ''' </summary>
    Private Sub InsertSortBub(ByRef sHandle As String, ByRef sItem As String)
        Dim oEnt As AcadLine
        Dim varOrigin As Object
        Dim dAng, dModulus As Double
        Dim sBubbleHandle As String
        Dim oBlockRef As AcadBlockReference
        Dim oEntity As AcadEntity
        Dim oCircle As AcadCircle
        Dim oText As AcadText
        Dim varOutPoint As Object
        Dim sBubblePath As String
        Dim varAttributes As Object
        Dim idx As Short
        Dim vInsPt1(2) As Double
        Dim vInsPt2(2) As Double
        On Error GoTo l_Error

        oEntity = ThisDrawing.HandleToObject(sHandle)
        ' Re-read for every bubble, with a trailing backslash added so the bubble file name can be
        ' appended directly.
        oBom.sPathToBubble = oBom.GetKeyValue(BomDimensions, "PathToBubble")
        If Right(oBom.sPathToBubble, 1) <> "\" Then
            oBom.sPathToBubble = oBom.sPathToBubble & "\"
        End If
        sBubblePath = String.Concat(oBom.sPathToBubble, oBom.sBubbleName)

        varOrigin = oEntity.InsertionPoint
        vInsPt1(0) = varOrigin(0)
        vInsPt1(1) = varOrigin(1)
        vInsPt1(2) = varOrigin(2)

        'for now make second point at an offset
        vInsPt2(0) = vInsPt1(0) + oBom.dBubbleOffsetInc
        ' The default position is offset from the insertion point by the current X increment and
        ' bubble distance; e.g. with BubbleOffset 1.125 and BubbleDistance 3, a block at (20,5)
        ' gets its bubble at (21.125,8).
        vInsPt2(1) = vInsPt1(1) + oBom.dBubbleDistance
        vInsPt2(2) = vInsPt1(2)

        ' Alternating X offset: a positive value is used and then negated; the next call uses the
        ' negative value, |x|+x makes it 0, and it is reset to the original. With 1.125 the
        ' bubbles go +1.125, -1.125, +1.125 and so on, so neighbouring bubbles stagger left and
        ' right; a zero or negative original keeps the same offset every time.
        If oBom.dBubbleOffsetInc > 0 Then
            oBom.dBubbleOffsetInc = oBom.dBubbleOffsetInc * -1
        Else
            oBom.dBubbleOffsetInc = Math.Abs(oBom.dBubbleOffsetInc) + oBom.dBubbleOffsetInc
            If oBom.dBubbleOffsetInc = 0 Then oBom.dBubbleOffsetInc = oBom.dORIGBubbleOffsetInc
        End If

        ' For a positive distance |d|-d is 0, so it is reset to the original and stays constant; a
        ' negative original alternates, e.g. -3, then 6, then -3.
        oBom.dBubbleDistance = Math.Abs(oBom.dBubbleDistance) - oBom.dBubbleDistance
        If oBom.dBubbleDistance <= 0 Then oBom.dBubbleDistance = oBom.dORIGBubbleDistance
        ' In manual mode the computed position is replaced by a picked point, with the rubber band
        ' starting at the block's insertion point.
        If oBom.bManualPlaceBubbles = True Then
            varOutPoint = ThisDrawing.Utility.GetPoint(varOrigin, "Bubble Center Point: ")
            vInsPt2(0) = varOutPoint(0)
            vInsPt2(1) = varOutPoint(1)
            vInsPt2(2) = varOutPoint(2)
        End If
        'verify bubble file is there
        If Len(Dir(sBubblePath)) > 0 Then

            ' Inserted at unit scale with no rotation, and every attribute in the bubble block
            ' receives the row number.
            oBlockRef = ThisDrawing.ModelSpace.InsertBlock(vInsPt2, sBubblePath, 1, 1, 1, 0)
            oBlockRef.Layer = oBom.sBUBLayerName

            varAttributes = oBlockRef.GetAttributes
            For idx = LBound(varAttributes) To UBound(varAttributes)
                varAttributes(idx).TextString = sItem
            Next idx
            ' The leader trim below needs the circle radius from the block definition; the block
            ' is inserted at scale 1, so that radius applies unchanged.
            dModulus = GetRadius()
        Else
            ' A zero radius falls back to DEFBubRadius.
            If oBom.dBubbleRadius = 0 Then oBom.dBubbleRadius = DEFBubRadius
            oCircle = ThisDrawing.ModelSpace.AddCircle(vInsPt2, oBom.dBubbleRadius)
            sBubbleHandle = oCircle.ObjectID
            oCircle.Layer = oBom.sBUBLayerName
            ' The text height comes from the sBubbleTextSize string, converted implicitly.
            oText = ThisDrawing.ModelSpace.AddText(sItem, oCircle.Center, oBom.sBubbleTextSize)
            oText.Layer = oBom.sBUBLayerName
            oText.Alignment = AcAlignment.acAlignmentMiddleCenter
            oText.TextAlignmentPoint = oCircle.Center
            oText.StyleName = oBom.sBubbleStyleName
            dModulus = oBom.dBubbleRadius

        End If
        ' The line runs from the bubble center to the block, and its Angle gives the direction for
        ' moving the start point out to the circle's edge; e.g. center (10,5), block (10,2) and
        ' radius 0.5 move the start to (10,4.5).
        oEnt = ThisDrawing.ModelSpace.AddLine(vInsPt2, vInsPt1)
        dAng = oEnt.Angle

        varOutPoint = ThisDrawing.Utility.PolarPoint(vInsPt2, dAng, dModulus)


        oEnt.StartPoint = varOutPoint
        oEnt.Layer = oBom.sBUBLayerName
        Exit Sub

' Errors, such as a handle whose entity has no InsertionPoint, are printed to the debug output and
' the bubble is skipped without stopping DrawBom.
l_Error:
        Debug.Print(Err.Description)
        Exit Sub

    End Sub
    ''' <summary>
    ''' Builds the parallel type and value arrays for SetXData. Group 1001 holds the application
    ''' name, followed by 1000 string entries: "Version", "1.0", then each property name followed by
    ''' its value. One property gives an upper bound of ((0+1)*2)-1+3 = 4, i.e. five slots.
    ''' </summary>
    Sub addXdata(ByVal oComp As Autodesk.AutoCAD.Interop.Common.AcadObject, _
                     ByRef strAppName As String, _
                     ByRef aDataProps As Object, _
                     ByRef aDataVals As Object)

        Dim aItem As Short
        Dim aData() As Object
        Dim aType() As Short
        Dim aCnt As Short
        Dim idx As Short
        ' aDataVals must have at least as many elements as aDataProps, since both are read with
        ' the same index.
        aCnt = ((UBound(aDataProps) + 1) * 2) - 1
        aCnt = aCnt + 3
        ReDim aData(aCnt)
        ReDim aType(aCnt)
        ' aItem starts at 0 as a new Short.
        aType(aItem) = 1001
        aData(aItem) = strAppName
        aType(aItem + 1) = 1000
        aData(aItem + 1) = "Version"
        aType(aItem + 2) = 1000
        aData(aItem + 2) = "1.0"
        aItem = 3

        For idx = 0 To UBound(aDataProps)
            aType(aItem) = 1000
            aData(aItem) = aDataProps(idx)
            aType(aItem + 1) = 1000
            aData(aItem + 1) = aDataVals(idx)
            aItem = aItem + 2
        Next
        oComp.SetXData(aType, aData)
    End Sub
    ''' <summary>
    ''' Tags an object with application name VIC_LEADER and a single PARENT property holding the
    ''' given ID.
    ''' </summary>
    Sub WrapLeaderXdata(ByRef oCadComp As Autodesk.AutoCAD.Interop.Common.AcadObject, _
                        ByRef ParentID As String)
        Dim aProp(0) As String
        Dim aData(0) As String

        On Error GoTo l_error

        aProp(0) = "PARENT"
        aData(0) = ParentID
        addXdata(oCadComp, "VIC_LEADER", aProp, aData)
        On Error GoTo 0
        Exit Sub
l_error:
        MsgBox( _
            "Error " & Err.Number & " (" & Err.Description & ") in procedure WrapXdata of VBA Document ThisDocument")

    End Sub
    ''' <summary>
    ''' Loads the ConfigBom settings into oBom in a fixed order. Numeric ones go through CDbl, so a
    ''' blank or non-numeric value raises an error that the Catch ends silently; that field and all
    ''' later ones, including the table corner and the style check, keep whatever values they had.
    ''' </summary>
    Private Sub GetBOMLastSettings()
        Dim varValues As Object
        Dim sLine As String
        Try

            If oBom Is Nothing Then oBom = New Bom

            'get last settings of params: bom layer names, dWidth , height

            oBom.sBOMLayerName = oBom.GetKeyValue(BomDimensions, "BomLayer")
            oBom.sBUBLayerName = oBom.GetKeyValue(BomDimensions, "BubbleLayer")
            oBom.sBomTextLayer = oBom.GetKeyValue(BomDimensions, "BomTextLayer")
            oBom.sBomHeaderTextLayer = oBom.GetKeyValue(BomDimensions, "BomHeaderTextLayer")
            sLine = oBom.GetKeyValue(BomDimensions, "HeaderHeight")

            oBom.dHeadHgt = CDbl(sLine)
            sLine = oBom.GetKeyValue(BomDimensions, "ItemHeight")
            oBom.dItemHgt = CDbl(sLine)
            sLine = oBom.GetKeyValue(BomDimensions, "TextHeight")
            oBom.dTextHeight = CDbl(sLine)
            sLine = oBom.GetKeyValue(BomDimensions, "HeaderTextHeight")
            oBom.dHeaderTextHeight = CDbl(sLine)
            sLine = oBom.GetKeyValue(BomDimensions, "BomSortFields")
            ' An empty setting falls back to sDefaultSortFields.
            If Len(sLine) = 0 Then sLine = sDefaultSortFields
            oBom.SetBomSortFields(sLine)
            oBom.sHeaderTextJustification = UCase(oBom.GetKeyValue(BomDimensions, "HeaderTextJustification"))
            sLine = oBom.GetKeyValue(BomDimensions, "BomHeaderInsert")
            ' BomHeaderInsert must hold three comma-separated numbers; fewer raises an error and
            ' ends the load here.
            varValues = Split(sLine, ",")
            dBOMHeaderInsert(0) = CDbl(varValues(0))
            dBOMHeaderInsert(1) = CDbl(varValues(1))
            dBOMHeaderInsert(2) = CDbl(varValues(2))

            sLine = oBom.GetKeyValue(BomDimensions, "ManualInsert")
            ' Only "F" (in any case) turns manual placement off; any other value, blank included,
            ' prompts for each bubble.
            If UCase(sLine) = "F" Then
                oBom.bManualPlaceBubbles = False
            Else
                oBom.bManualPlaceBubbles = True
            End If
            sLine = oBom.GetKeyValue(BomDimensions, "BubbleDistance")
            oBom.dORIGBubbleDistance = CDbl(sLine)
            sLine = oBom.GetKeyValue(BomDimensions, "BubbleOffset")
            oBom.dORIGBubbleOffsetInc = CDbl(sLine)

            ' The working bubble offsets are reset to the stored originals on each load, so the
            ' alternation in InsertSortBub starts again from the original values on every run.
            oBom.dBubbleOffsetInc = oBom.dORIGBubbleOffsetInc
            oBom.dBubbleDistance = oBom.dORIGBubbleDistance
            oBom.dBubbleRadius = CDbl(oBom.GetKeyValue(BomDimensions, "BubbleRadius"))


            oBom.sBubbleTextSize = oBom.GetKeyValue(BomDimensions, "BubbleTextSize")

            oBom.sBubbleStyleName = oBom.GetKeyValue(BomDimensions, "BubbleStyleName")
            oBom.sBubbleName = oBom.GetKeyValue(BomDimensions, "BubbleName")
            oBom.sBomHeaderStyleName = oBom.GetKeyValue(BomDimensions, "BomHeaderStyleName")
            oBom.sBomItemStyleName = oBom.GetKeyValue(BomDimensions, "BomItemStyleName")
            CheckStyleNames()

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Ensures the three text style names exist in the current drawing. Blank names become
    ''' "Standard", then any name not matched (without regard to case) among the drawing's text
    ''' styles is also set to "Standard". The l_Error block runs on normal completion too; after an
    ''' error, it replaces every name not yet matched.
    ''' </summary>
    Private Sub CheckStyleNames()
        Dim tStyle As AcadTextStyle
        Dim bBomHeaderStyle, bBomItemStyle, bBubbleStyle As Boolean
        On Error GoTo l_Error
        If Len(oBom.sBomHeaderStyleName) = 0 Then oBom.sBomHeaderStyleName = "Standard"
        If Len(oBom.sBomItemStyleName) = 0 Then oBom.sBomItemStyleName = "Standard"
        If Len(oBom.sBubbleStyleName) = 0 Then oBom.sBubbleStyleName = "Standard"
        For Each tStyle In ThisDrawing.TextStyles
            If UCase(tStyle.Name) = UCase(oBom.sBomHeaderStyleName) Then bBomHeaderStyle = True
            If UCase(tStyle.Name) = UCase(oBom.sBomItemStyleName) Then bBomItemStyle = True
            If UCase(tStyle.Name) = UCase(oBom.sBubbleStyleName) Then bBubbleStyle = True
        Next
l_Error:
        If bBomHeaderStyle = False Then oBom.sBomHeaderStyleName = "Standard"
        If bBomItemStyle = False Then oBom.sBomItemStyleName = "Standard"
        If bBubbleStyle = False Then oBom.sBubbleStyleName = "Standard"

    End Sub
    ''' <summary>
    ''' Erasing means clearing the bubble layer through DoLayerControl, which also creates the layer
    ''' if needed, thaws it and turns it on; settings are reloaded first so the current layer name
    ''' is used.
    ''' </summary>
    Public Sub EraseBubbles()

        Dim sLine As String
        GetBOMLastSettings()
        sLine = oBom.sBUBLayerName
        DoLayerControl(sLine)
    End Sub
    ''' <summary>
    ''' Same for the table layers; a blank BOM layer name falls back to "BomLayer" so the clear has
    ''' a target.
    ''' </summary>
    Public Sub EraseBom()

        Dim sLine As String
        GetBOMLastSettings()
        If oBom.sBOMLayerName = "" Then oBom.sBOMLayerName = "BomLayer"
        sLine = oBom.sBOMLayerName
        DoLayerControl(sLine)

        sLine = oBom.sBomTextLayer
        DoLayerControl(sLine)

        sLine = oBom.sBomHeaderTextLayer
        DoLayerControl(sLine)

    End Sub
    Public Sub EraseAll()
        EraseBubbles()
        EraseBom()
        ' Regenerates all viewports so the deletions show at once.
        ThisDrawing.Regen(AcRegenType.acAllViewports)

    End Sub
    ''' <summary>
    ''' Layers.Item raises an error for an unknown name; Resume Next leaves oLayer as Nothing and
    ''' the error is cleared, which is how a missing layer is detected and then added in white. The
    ''' layer is then emptied in every case.
    ''' </summary>
    Private Sub DoLayerControl(ByRef sLayer As String)
        Dim oLayer As AcadLayer
        On Error Resume Next
        oLayer = ThisDrawing.Layers.Item(sLayer)
        Err.Clear()
        If oLayer Is Nothing Then
            oLayer = ThisDrawing.Layers.Add(sLayer)
            oLayer.Color = AcColor.acWhite
        Else
            oLayer.Freeze = False
            oLayer.LayerOn = True
        End If

        DeleteAllEntsOnLayer(sLayer)
    End Sub
    ''' <summary>
    ''' Deletes every entity on the named layer across the whole drawing, using a selection set
    ''' filtered by group code 8 (the layer name); as with any such filter, wildcard characters in
    ''' the name would match further layers.
    ''' </summary>
    Private Sub DeleteAllEntsOnLayer(ByRef sLayer As String)
        Dim varEnt, sslay, sslayData As Object
        Dim sFilterType(0) As Short
        Dim sFilterData(0) As Object
        Dim ssetAll As AcadSelectionSet
        On Error Resume Next
        sFilterType(0) = 8
        sFilterData(0) = sLayer
        'now select to filter type array
        sslay = VB6.CopyArray(sFilterType)
        sslayData = VB6.CopyArray(sFilterData)
        'now select all lines on this layer
        ssetAll = GetAcadSelectSet("BOM_SSET")
        On Error GoTo l_Error
        ssetAll.Select(AcSelect.acSelectionSetAll, , , sslay, sslayData)
        If ssetAll.Count > 0 Then
            For Each varEnt In ssetAll
                varEnt.Delete()
            Next
        End If
' Reached after success as well: the named set is cleared and released, so the next call can
' recreate it through GetAcadSelectSet.
l_Error:
        On Error Resume Next
        If Not ssetAll Is Nothing Then ssetAll.Clear()
        ssetAll = Nothing
    End Sub
    ''' <summary>
    ''' Returns the radius of the first circle among the first 21 entities (indices 0 to 20) of the
    ''' bubble block definition, looked up by the bubble file name without its ".DWG" extension.
    ''' Errors are skipped, and DEFBubRadius is returned when no circle is found.
    ''' </summary>
    Private Function GetRadius() As Double
        Dim oBubBlock As AcadBlock
        Dim oEnts As AcadEntity
        Dim sBlockName As String
        Dim i As Short
        On Error Resume Next
        sBlockName = Replace(UCase(oBom.sBubbleName), ".DWG", "")
        oBubBlock = ThisDrawing.Blocks.Item(sBlockName)
        'possibility something else has to change as dynamic block
        For i = 0 To 20
            oEnts = oBubBlock.Item(i)
            If oEnts.ObjectName = "AcDbCircle" Then
                GetRadius = oEnts.radius
                Exit Function
            End If
        Next
        GetRadius = DEFBubRadius
    End Function
    ''' <summary>
    ''' Writes the default ConfigBom settings used when ItemHeight is missing: with these the
    ''' table's top-left corner is (10,2,0), header and rows are 0.5 high, and bubbles sit 3 units
    ''' above and 1.125 units to the side of each block.
    ''' </summary>
    Private Sub SetInitalValues()
        oBom.SetKeyValue(BomDimensions, "ItemHeight", "0.5")
        oBom.SetKeyValue(BomDimensions, "HeaderHeight", "0.5")
        oBom.SetKeyValue(BomDimensions, "TextStyle", "Standard")
        oBom.SetKeyValue(BomDimensions, "TextHeight", "0.125")
        oBom.SetKeyValue(BomDimensions, "HeaderTextHeight", "0.25")
        oBom.SetKeyValue(BomDimensions, "HeaderTextJustification", "Center")
        oBom.SetKeyValue(BomDimensions, "BomHeaderStyleName", "Standard")
        oBom.SetKeyValue(BomDimensions, "BomItemStyleName", "Standard")
        oBom.SetKeyValue(BomDimensions, "BomLayer", "BomLayer")
        oBom.SetKeyValue(BomDimensions, "BubbleLayer", "BubbleLayer")
        oBom.SetKeyValue(BomDimensions, "BomTextLayer", "BomLayer")
        oBom.SetKeyValue(BomDimensions, "BomHeaderTextLayer", "BomLayer")
        oBom.SetKeyValue(BomDimensions, "BomHeaderInsert", "10,2,0")
        oBom.SetKeyValue(BomDimensions, "PathToBubble", "C:\")
        oBom.SetKeyValue(BomDimensions, "BubbleDistance", "3")
        oBom.SetKeyValue(BomDimensions, "BubbleOffset", "1.125")
        oBom.SetKeyValue(BomDimensions, "BubbleName", "bub.dwg")
        oBom.SetKeyValue(BomDimensions, "BubbleRadius", "1")
        oBom.SetKeyValue(BomDimensions, "BubbleTextSize", "0.125")
        oBom.SetKeyValue(BomDimensions, "BubbleStyleName", "0.125")

    End Sub
    ''' <summary>
    ''' Fills the setup dialog from the ConfigBom section of ConfigBOM.ini. ManualInsert sets the
    ''' check box and BomHeaderInsert fills the X, Y and Z boxes; every other entry with a value
    ''' becomes a list row of name and value.
    ''' </summary>
    Private Sub FillOutList()
        Dim sKey As String
        Dim items As Object
        Dim sTotSection As Object
        Dim Dummy As String
        Dim nDummy As Integer
        Dim tSect, tKey, tValue As String
        Dim Count, T As Integer
        Dim sInfoLBOMFile As String
        Dim lsgi As System.Windows.Forms.ListViewItem

        sInfoLBOMFile = oBom.WinFolder & SetupFile

        frmDrawBomSetup.lstView.Columns.Add("Name")
        frmDrawBomSetup.lstView.Columns.Add("Value")


        frmDrawBomSetup.lstView.Items.Clear()
        frmDrawBomSetup.lstView.View = System.Windows.Forms.View.Details
        frmDrawBomSetup.lstView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle


        nDummy = 40 * 1024
        Dummy = New String(Chr(0), nDummy)
        tSect = BomDimensions & vbNullChar
        tKey = sInfoLBOMFile & vbNullChar
        nDummy = ApiGetPrivateProfileSection(tSect, _
                    Dummy, _
                    nDummy, _
                    tKey)
        If (nDummy > 1) Then
            sTotSection = Split(Left(Dummy, nDummy - 1), vbNullChar)

            For T = LBound(sTotSection) To UBound(sTotSection)
                Count = InStr(sTotSection(T), "=")
                If (Count > 1) Then
                    tKey = Trim(Left(sTotSection(T), Count - 1))
                    tValue = Trim(Mid(sTotSection(T), Count + 1))
                    If Len(tValue) > 0 Then
                        sKey = UCase(tKey)
                        If sKey = UCase("ManualInsert") Then
                            If UCase(tValue) = "F" Then
                                frmDrawBomSetup.chkManualBubbles.Checked = False
                            Else
                                frmDrawBomSetup.chkManualBubbles.Checked = True
                            End If
                        ElseIf sKey = UCase("BomHeaderInsert") Then
                            ' BomHeaderInsert needs three comma-separated parts here too; fewer
                            ' raises an error that ends DrawBom through its l_Error.
                            items = Split(tValue, ",")
                            frmDrawBomSetup.txtX.Text = items(0)
                            frmDrawBomSetup.txtY.Text = items(1)
                            frmDrawBomSetup.txtZ.Text = items(2)
                        ElseIf sKey = UCase("ItemHeight") OrElse sKey = UCase("HeaderHeight") OrElse sKey = UCase("TextHeight") OrElse sKey = UCase("BubbleDistance") OrElse sKey = UCase("BubbleOffset") OrElse sKey = UCase("HeaderTextHeight") OrElse sKey = UCase("BubbleRadius") OrElse sKey = UCase("BubbleTextSize") Then

                            ' Rows for the listed size and distance keys get Tag "N" and all other
                            ' keys get Tag "C", so the two groups can be told apart in the form.
                            lsgi = frmDrawBomSetup.lstView.Items.Add(tKey)
                            ' A new ListViewItem holds only its own text as subitem 0, so the
                            ' value is inserted as subitem 1, where SaveValues reads it back.
                            If lsgi.SubItems.Count > 1 Then
                                lsgi.SubItems.Item(1).Text = tValue
                            Else
                                lsgi.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, tValue))
                            End If
                            lsgi.Tag = "N"
                        Else
                            lsgi = frmDrawBomSetup.lstView.Items.Add(tKey)
                            If lsgi.SubItems.Count > 1 Then
                                lsgi.SubItems.Item(1).Text = tValue
                            Else
                                lsgi.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, tValue))
                            End If
                            lsgi.Tag = "C"
                        End If
                    End If
                End If
            Next T
        End If

        If frmDrawBomSetup.lstView.SelectedItems.Count > 0 Then frmDrawBomSetup.lstView.SelectedItems.Clear()
        ' Resize the columns to contents
        frmDrawBomSetup.lstView.AutoResizeColumns(System.Windows.Forms.ColumnHeaderAutoResizeStyle.ColumnContent)

    End Sub
    ''' <summary>
    ''' Writes each list row back into ConfigBom as key and value. It then writes the corner from
    ''' the X, Y and Z boxes and ManualInsert as "T" or "F" from the check box. The boxes are joined
    ''' as typed, and GetBOMLastSettings later converts them with CDbl.
    ''' </summary>
    Private Sub SaveValues()
        Dim i As System.Windows.Forms.ListViewItem
        Dim data As String
        Dim key As String
        On Error GoTo l_Error

        'read the list and put dropdown result in dictionary object
        For Each i In frmDrawBomSetup.lstView.Items
            key = i.Text
            data = i.SubItems(1).Text
            oBom.SetKeyValue(BomDimensions, key, data)
        Next
        'last entirles after listbox entries
        key = "BomHeaderInsert"
        data = frmDrawBomSetup.txtX.Text & "," & frmDrawBomSetup.txtY.Text & "," & frmDrawBomSetup.txtZ.Text
        oBom.SetKeyValue(BomDimensions, key, data)

        key = "ManualInsert"
        If frmDrawBomSetup.chkManualBubbles.Checked = False Then
            data = "F"
        Else
            data = "T"
        End If
        oBom.SetKeyValue(BomDimensions, key, data)

        Exit Sub
l_Error:
        MsgBox("SaveValues: ->" & Err.Description, vbOKOnly + vbCritical, "Error")


    End Sub

    ''' <summary>
    ''' Same parsing as GetPrivateProfileSection, but into a ValItems, passing the key name, the
    ''' value and the key name again to its Add.
    ''' </summary>
    Public Function GetPrivateProfileSection2(ByRef SectionName As String, ByRef filename As String) As ValItems
        Dim Dummy As String
        Dim Result As Object
        Dim nDummy As Integer
        Dim sTotSection As New ValItems
        Dim tSect, tKey, tValue As String
        Dim Count, T As Integer

        nDummy = 40 * 1024
        Dummy = New String(Chr(0), nDummy)
        tSect = SectionName & vbNullChar
        tKey = filename & vbNullChar
        nDummy = ApiGetPrivateProfileSection(tSect, _
                    Dummy, _
                    nDummy, _
                    tKey)
        If (nDummy > 1) Then
            Result = Split(Left(Dummy, nDummy - 1), vbNullChar)

            For T = LBound(Result) To UBound(Result)
                Count = InStr(Result(T), "=")
                If (Count > 1) Then
                    tKey = Trim(Left(Result(T), Count - 1))
                    tValue = Trim(Mid(Result(T), Count + 1))
                    If Len(tValue) > 0 Then sTotSection.Add(tKey, tValue, tKey)
                End If

            Next T
        End If
        Return sTotSection
    End Function
    ''' <summary>
    ''' Returns a new, empty selection set with the given name. An existing set with that name is
    ''' deleted first, because SelectionSets.Add raises an error for a name already in use. On any
    ''' error, the message goes to debug output and Nothing is returned.
    ''' </summary>
    Public Function GetAcadSelectSet(ByRef strName As String) As AcadSelectionSet
        Dim selSets As AcadSelectionSets
        Dim ss As AcadSelectionSet

        On Error GoTo l_Error

        selSets = ThisDrawing.SelectionSets

        For Each ss In selSets
            If ss.Name = strName Then
                selSets.Item(strName).Delete()
                Exit For
            End If
        Next ss

        ss = selSets.Add(strName)

        GetAcadSelectSet = ss

l_Exit:
        Exit Function

l_Error:
        Select Case Err.Number
            Case Else
                Debug.Print(Err.Description)
                Err.Clear()
                Resume l_Exit
        End Select

    End Function

End Module
