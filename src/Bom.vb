' Gathers attributed block references from the active AutoCAD drawing as bill-of-materials data,
' and keeps settings in INI-style profile files. GetAllInfoBlocks reads info-layer blocks into
' BomItem records. SortBlocks merges blocks that share the chosen attribute values and pipe
' length, then orders the merged entries by SORT code and then by size. SetBomSortFields must run
' before SortBlocks, because its collection decides which attribute tags make up the merge key.
' Both scans fill a selection set named "BOM_SSET" and clear it afterwards, and profile reads and
' writes go through kernel32 to files in one fixed folder.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class Bom
    Private mvarItem As String

    ''' <summary>
    ''' Rebuilt by each GetAllInfoBlocks call, which also returns it, so a caller still holding an
    ''' earlier result keeps the older collection.
    ''' </summary>
    Private oBItems As Collection
    ''' <summary>
    ''' One record per info block from GetAllInfoBlocks: the string fields take the ITEM,
    ''' DESCRIPTION, TAG and PIECEMARK attribute values, and InsertPoint takes the block's insertion
    ''' point.
    ''' </summary>
    Public Class BomItem
        Public ItemVal As String
        Public Description As String
        Public TagVal As String
        Public PieceMark As String
        Public InsertPoint As Object
    End Class
    Public bManualPlaceBubbles As Boolean
    Public dORIGBubbleOffsetInc As Double
    Public dORIGBubbleDistance As Double
    Public dBubbleOffsetInc As Double
    Public dBubbleDistance As Double
    Public sBubbleName As String
    Public sBOMLayerName As String
    Public sBUBLayerName As String
    Public sBomTextLayer As String
    Public sBomHeaderTextLayer As String
    Public sHeaderTextJustification As String
    Public sBomHeaderStyleName As String
    Public sBomItemStyleName As String
    Public dHeadHgt As Double
    Public dItemHgt As Double
    Public dTextHeight As Double
    Public dHeaderTextHeight As Double
    Public sPathToBubble As String
    Public dBubbleRadius As Double
    Public sBubbleTextSize As String
    Public sBubbleStyleName As String
    ''' <summary>
    ''' Keyed by each tag name itself; SetBomSortFields fills it and SortBlocks reads it to choose
    ''' which attribute values form the merge key.
    ''' </summary>
    Public oBomSortFields As Collection

    Private Shared _appPath As String


    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            ' Resolves the active MDI document on every access, so after a document switch the
            ' same Bom instance works on the newly active drawing.
            ThisDrawing = Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
        End Get
    End Property

    Public Sub SetBomSortFields(ByVal sFields As String)
        On Error Resume Next
        Dim v
        oBomSortFields = New Collection
        ' Entries are not trimmed, so "SIZE, P/N_1" stores "SIZE" and " P/N_1", and the second
        ' compares unequal to a tag named P/N_1; a repeated name is kept once.
        For Each v In Split(sFields, ",")
            If Not InCollection(oBomSortFields, CStr(v)) Then
                oBomSortFields.Add(v, CStr(v))
            End If
        Next
    End Sub
    Private Sub Class_Terminate()
        oBItems = Nothing
    End Sub

    Public Function GetAllInfoBlocks() As Collection
        On Error Resume Next
        Dim oSset As AcadSelectionSet
        Dim CurItem As BomItem
        Dim oEnt As AcadEntity
        Dim ctr As Short
        Dim CodeArr(0) As Short, ValArr(0) As Object
        Dim Code
        Dim Value
        Dim sAttrVal As String
        Dim sAttrTag As String
        Dim oBlock As AcadBlockReference
        Dim aobjProperties As Object

        oBItems = New Collection

        ' Group code 0 with "INSERT" is the DXF entity-type filter, which limits the selection to
        ' block references; CopyArray passes the arrays as the Variants that the COM Select call
        ' takes for its filter.
        CodeArr(0) = 0
        ValArr(0) = "INSERT"
        Code = VB6.CopyArray(CodeArr)
        Value = VB6.CopyArray(ValArr)

        oSset = GetAcadSelectSet("BOM_SSET")
        ' From here any error jumps to ErrSub, which still clears the set and returns the items
        ' collected so far.
        On Error GoTo ErrSub
        oSset.Select(AcSelect.acSelectionSetAll, , , Code, Value)
        If oSset.Count > 0 Then
            For Each oEnt In oSset
                If oEnt.ObjectName = "AcDbBlockReference" Then
                    oBlock = oEnt
                    ' The layer name is upper-cased before the comparison, so blocks match only if
                    ' InfoLayer holds the upper-case name.
                    If UCase(oBlock.Layer) = InfoLayer And oBlock.HasAttributes Then
                        CurItem = New BomItem

                        aobjProperties = oBlock.GetAttributes
                        For ctr = LBound(aobjProperties) To UBound(aobjProperties)
                            sAttrTag = aobjProperties(ctr).TagString
                            sAttrVal = aobjProperties(ctr).TextString
                            CurItem.InsertPoint = oBlock.InsertionPoint
                            ' Tags are matched without regard to case and other tags are ignored;
                            ' a field whose tag is absent stays Nothing.
                            Select Case UCase(sAttrTag)
                                Case "ITEM"
                                    CurItem.ItemVal = sAttrVal
                                Case "DESCRIPTION"
                                    CurItem.Description = sAttrVal
                                Case "TAG"
                                    CurItem.TagVal = sAttrVal
                                Case "PIECEMARK"
                                    CurItem.PieceMark = sAttrVal
                            End Select
                        Next

                        oBItems.Add(CurItem)
                    End If
                End If
            Next
        End If
ErrSub:
        On Error Resume Next
        If Not oSset Is Nothing Then
            oSset.Clear()
            oSset = Nothing
        End If
        GetAllInfoBlocks = oBItems
    End Function
    ''' <summary>
    ''' Selects block references whose name is INFO (DXF group code 2) into BOM_SSET, then clears
    ''' the set; it returns nothing.
    ''' </summary>
    Private Sub GetAllInfoBlocks2()
        On Error Resume Next
        Dim CodeArr(0) As Short, ValArr(0) As Object
        Dim Value, Code
        CodeArr(0) = 2
        ValArr(0) = "INFO"
        Value = VB6.CopyArray(ValArr)
        Code = VB6.CopyArray(CodeArr)

        Dim oSset As AcadSelectionSet
        oSset = GetAcadSelectSet("BOM_SSET")

        oSset.Select(AcSelect.acSelectionSetAll, , , Code, Value)

        oSset = GetAcadSelectSet("BOM_SSET")
        On Error Resume Next
        If Not oSset Is Nothing Then
            oSset.Clear()
            oSset = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Deletes any existing set with the same name before adding, because SelectionSets.Add fails
    ''' when the name is already in use; set names are unique, so the loop can stop at the first
    ''' match.
    ''' </summary>
    Private Function GetSelectionSet(ByVal strName As String) As AcadSelectionSet
        Dim objSSETS As AcadSelectionSets = ThisDrawing.SelectionSets
        Dim objSSET As AcadSelectionSet

        For Each objSSET In objSSETS
            If objSSET.Name = strName Then
                objSSETS.Item(strName).Delete()
                Exit For
            End If
        Next objSSET

        objSSET = objSSETS.Add(strName)

        GetSelectionSet = objSSET
    End Function

    ''' <summary>
    ''' Under Resume Next, a missing key leaves CurItem at its initial Nothing whether Item raises
    ''' an error or returns Nothing, so the result is False.
    ''' </summary>
    Private Function InSortCollection(ByRef oSortItems As SortItems, ByVal sItemName As String) As Boolean
        On Error Resume Next

        Dim CurItem As SortItem
        CurItem = oSortItems.Item(sItemName)
        If CurItem Is Nothing Then
            InSortCollection = False
        Else
            InSortCollection = True
        End If

        On Error GoTo 0
    End Function

    ''' <summary>
    ''' Returns a SortItems of merged entries ordered by SORT code and then by size, each holding
    ''' the comma-joined handles of every block that shared its key.
    ''' </summary>
    Public Function SortBlocks()
        On Error Resume Next
        Dim oSSET As AcadSelectionSet
        Dim mySortColl As New SortItems
        Dim CurItem As SortItem
        Dim ctr As Short
        Dim CodeArr(0) As Short, ValArr(0) As Object
        Dim Code, Value
        Dim oEnt As AcadEntity
        Dim oBlock As AcadBlockReference
        Dim avarAttrs As Object

        Dim sAttrVal As String
        Dim sAttrTag As String
        Dim sPN1 As String
        Dim sPN2 As String
        Dim sSize As String
        Dim sSortVal As String
        Dim dLen As Double
        Dim dTmp As Double
        Dim objPlaceColl As SortItems
        Dim objFoundItem As SortItem
        Dim objOrderSortItems As SortItems
        Dim sKeySep As String
        Dim vIsTrueFalse As Boolean
        Dim objCOLL As New ValItems
        Dim objVAL As ValItem


        CodeArr(0) = 0
        ValArr(0) = "INSERT"
        Code = VB6.CopyArray(CodeArr)
        Value = VB6.CopyArray(ValArr)

        oSSET = GetAcadSelectSet("BOM_SSET")
        On Error GoTo ErrSub1
        oSSET.Select(AcSelect.acSelectionSetAll, , , Code, Value)
        If oSSET.Count > 0 Then
            For Each oEnt In oSSET
                If oEnt.ObjectName = "AcDbBlockReference" Then
                    oBlock = oEnt
                    If oBlock.HasAttributes Then
                        avarAttrs = oBlock.GetAttributes

                        ' The filter checks the first attribute's layer, not the block's own
                        ' layer; a block with neither a listed layer nor the name INFO is skipped
                        ' by jumping to SortNext.
                        Select Case UCase(avarAttrs(0).Layer)
                            Case InfoLayer, PipeInfoLayer
                            Case Else
                                If UCase(oBlock.Name) <> "INFO" Then
                                    GoTo SortNext
                                End If
                        End Select

                        sSortVal = ""

                        sPN1 = GetAttributeValue(avarAttrs, "P/N_1")
                        sPN2 = sPN1 & GetAttributeValue(avarAttrs, "P/N_2")
                        sSize = GetAttributeValue(avarAttrs, "SIZE")
                        sSortVal = GetAttributeValue(avarAttrs, "SORT")
                        ' The merge key joins the values of every attribute whose tag is in
                        ' oBomSortFields, each followed by "|", in the block's attribute order,
                        ' and then appends the pipe length. For example, SIZE "4" and P/N_1 "X7"
                        ' with a length of 120.5 give "4|X7|120.5".
                        sKeySep = ""
                        For ctr = LBound(avarAttrs) To UBound(avarAttrs)
                            sAttrTag = avarAttrs(ctr).TagString
                            sAttrVal = avarAttrs(ctr).TextString
                            If InCollection(oBomSortFields, sAttrTag) Then
                                sKeySep = sKeySep & sAttrVal & "|"
                            End If
                        Next
                        dLen = GetPipeLengthFromHandle(oBlock.Handle)
                        sKeySep = sKeySep & dLen
                        If mySortColl.Count = 0 Then
                            ' Going by the argument order of the later Add calls, the SORT value
                            ' goes in as SortCode, the SIZE value as SortSize, and the merge key
                            ' as both the item key and SortValue.
                            mySortColl.Add(sKeySep, oEnt.Handle, avarAttrs, sSortVal, sSize, sKeySep)
                        Else
                            If InSortCollection(mySortColl, sKeySep) Then
                                objFoundItem = mySortColl.Item(sKeySep)
                                ' A block whose key is already present is merged rather than
                                ' added: two blocks with handles 2A and 3F that share a key leave
                                ' BlockHandles as "2A,3F".
                                objFoundItem.BlockHandles = objFoundItem.BlockHandles & "," & oEnt.Handle
                            Else
                                mySortColl.Add(sKeySep, oEnt.Handle, avarAttrs, sSortVal, sSize, sKeySep)
                            End If
                        End If
                    End If
                End If
SortNext:
                sSize = ""
                sSortVal = ""
            Next
        End If
' Errors during the scan land here; the set is cleared, and the ordering below still runs over
' whatever was collected.
ErrSub1:
        On Error Resume Next
        If Not oSSET Is Nothing Then
            oSSET.Clear()
            oSSET = Nothing
        End If
Build1:
        Dim tmpMaxItem As SortItem
        Dim dMax As Double

        objOrderSortItems = New SortItems
        objPlaceColl = New SortItems


LoopMax:
        ' Selection sort on SortCode: each pass finds the item with the highest Val(SortCode),
        ' appends it to objOrderSortItems and removes it, until mySortColl is empty. Codes 3, 10
        ' and 1 come out as 10, 3, 1. While dMax is 0 each item replaces the candidate, so among
        ' codes that are all 0 or non-numeric the last one is taken; equal non-zero codes keep the
        ' earlier item.
        ctr = 1
        dMax = 0
        For ctr = 1 To mySortColl.Count
            CurItem = mySortColl.Item(ctr)
            If dMax = 0 Then
                dMax = CShort(Val(CurItem.SortCode))
                tmpMaxItem = CurItem
                sSortVal = CurItem.SortValue
            End If

            If CShort(Val(CurItem.SortCode)) > dMax Then
                dMax = CShort(Val(CurItem.SortCode))
                tmpMaxItem = CurItem
                sSortVal = CurItem.SortValue
            End If
        Next
        objOrderSortItems.Add(tmpMaxItem.SortValue, tmpMaxItem.BlockHandles, tmpMaxItem.InfoAttributes, tmpMaxItem.SortCode, tmpMaxItem.SortSize, tmpMaxItem.SortValue)
        ' sSortVal holds the chosen item's SortValue, which the Add calls above also used as its
        ' key, so Remove targets the chosen item.
        mySortColl.Remove(sSortVal)
        If mySortColl.Count > 0 Then GoTo LoopMax

Build2:
        Dim objVCOLL As Collection
        Dim sValName As String
        Dim objItem
        Dim dlen1 As Double
        Dim Cntr As Short

        ' Groups the ordered entries by SortCode into objCOLL, with one Collection per code; the
        ' groups are created in descending code order from the pass above.
        For ctr = 1 To objOrderSortItems.Count
            CurItem = objOrderSortItems.Item(ctr)
            sValName = CurItem.SortCode
            If objCOLL.Count = 0 Then
                objVCOLL = New Collection
                objVCOLL.Add(CurItem)
                objCOLL.Add(sValName, objVCOLL, sValName)
            Else
                vIsTrueFalse = ValInCollection(objCOLL, sValName)
                If vIsTrueFalse Then
                    objItem = objCOLL.Item(sValName).Value
                    objItem.Add(CurItem)
                Else
                    objVCOLL = New Collection
                    objVCOLL.Add(CurItem)
                    objCOLL.Add(sValName, objVCOLL, sValName)
                End If
            End If
        Next
Re:
        Dim objSortItem As SortItem
        Dim objOriginalSortColl As New ValItems
        Dim objStartCollection As Collection

        ' Within each code group, repeatedly moves the item with the largest size into objVCOLL.
        ' This empties the Collection stored in objCOLL, because objStartCollection refers to it.
        ' Sizes are stripped of "MM" and double-quote inch marks and read by DistanceToReal in the
        ' drawing's units, so 6", 2" and 4" come out as 6, 4, 2.
        For Each objVAL In objCOLL.Items
            objStartCollection = objVAL.Value
            sValName = objVAL.ValName
            objVCOLL = New Collection
            Do
                dTmp = 0
                Cntr = 0
                For ctr = 1 To objStartCollection.Count
                    CurItem = objStartCollection.Item(ctr)
                    sSize = CurItem.SortSize
                    sSize = Replace(UCase(sSize), "MM", "")
                    sSize = Replace(UCase(sSize), Chr(34), "")
                    ' Same zero-sentinel pattern as the SortCode pass: while dTmp is 0 each item
                    ' becomes the candidate, so a group whose sizes all read as 0 comes out in
                    ' reverse order.
                    If dTmp = 0 Then
                        dTmp = ThisDrawing.Utility.DistanceToReal(sSize, AcUnits.acDefaultUnits)
                        objSortItem = CurItem
                        Cntr = ctr
                    End If
                    dlen1 = ThisDrawing.Utility.DistanceToReal(sSize, AcUnits.acDefaultUnits)
                    If dlen1 > dTmp Then
                        dTmp = dlen1
                        objSortItem = CurItem
                        Cntr = ctr
                    End If
                Next
                objVCOLL.Add(objSortItem)
                ' Cntr is the 1-based position of the chosen item, so Remove drops it by index
                ' rather than by key.
                objStartCollection.Remove(Cntr)
            Loop While Not objStartCollection Is Nothing AndAlso objStartCollection.Count > 0
            objOriginalSortColl.Add(sValName, objVCOLL, sValName)
        Next

        objPlaceColl = New SortItems

        ' Flattens the groups into one SortItems in group order and then size order, keyed by
        ' SortValue, the merge key, which is distinct for each entry.
        For Each objVAL In objOriginalSortColl.Items
            objStartCollection = objVAL.Value
            For Each CurItem In objStartCollection
                objPlaceColl.Add(CurItem.SortValue, CurItem.BlockHandles, CurItem.InfoAttributes, CurItem.SortCode, CurItem.SortSize, CurItem.SortValue)
            Next
        Next

        SortBlocks = objPlaceColl
    End Function
    Public Function GetKeyValue(ByVal sSection As String, ByVal sKey As String) As String
        On Error Resume Next
        Dim Worked As Short
        Dim sFileName As String
        Dim sDefault As String
        Dim sReturnedString As String
        sFileName = WinFolder() & SetupFile
        sReturnedString = Space(700)
        sDefault = ""
        Worked = OSGetPrivateProfileString(sSection, sKey, sDefault, sReturnedString, Len(sReturnedString), sFileName)
        ' GetPrivateProfileString null-terminates what it copies into the 700-space buffer, so the
        ' text before the first null is the value; a missing key gives the empty default, and a
        ' value "A1" returns "A1".
        GetKeyValue = Left(sReturnedString, InStr(sReturnedString, vbNullChar) - 1)
    End Function
    Public Sub SetKeyValue(ByVal sSection As String, ByVal sKey As String, ByVal sNewKeyvalue As String)
        On Error Resume Next
        Dim Worked As Short
        Dim sFileName As String
        sFileName = WinFolder() & SetupFile
        ' Writes to the setup file in WinFolder; the API's result is stored but not checked.
        Worked = OSWritePrivateProfileString(sSection, sKey, sNewKeyvalue, sFileName)
    End Sub

    Public Function GetKeyValueFields(ByVal sSection As String, ByVal sKey As String) As String
        On Error Resume Next
        Dim Worked As Short
        Dim sFileName As String
        Dim sDefault As String
        Dim sReturnedString As String
        ' Works like GetKeyValue but reads the BOM fields file in the same folder.
        sFileName = WinFolder() & BomFieldsFile
        sReturnedString = Space(700)
        sDefault = ""
        Worked = OSGetPrivateProfileString(sSection, sKey, sDefault, sReturnedString, Len(sReturnedString), sFileName)
        GetKeyValueFields = Left(sReturnedString, InStr(sReturnedString, vbNullChar) - 1)
    End Function

    Public Sub SetKeyValueFields(ByVal sSection As String, ByVal sKey As String, ByVal sNewKeyvalue As String)
        On Error Resume Next
        Dim Worked As Short
        Dim sFileName As String
        sFileName = WinFolder() & BomFieldsFile
        Worked = OSWritePrivateProfileString(sSection, sKey, sNewKeyvalue, sFileName)
    End Sub
    Public Function WinFolder() As String
        ' A fixed plug-in bundle Contents folder under the all-users application data folder; the
        ' trailing backslash lets callers append a file name directly.
        WinFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Autodesk\ApplicationPlugins\Quaretix3DPipingInstaller.bundle\Contents\"
    End Function
    Public Function AppPath() As String
        If _appPath Is Nothing Then
            ' Computed once and cached in the shared field for all instances; the folder comes
            ' from removing a fixed DLL file name from the assembly's location, so it keeps its
            ' trailing backslash.
            _appPath = System.Reflection.Assembly.GetExecutingAssembly.Location.Replace("BelreLia.dll", "")
        End If
        Return _appPath
    End Function

    Private Declare Function GetWindowsDirectory Lib "kernel32.dll" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    ''' <summary>
    ''' kernel32's profile functions, reached through the Kernel32 module.
    ''' </summary>
    Private Function OSGetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Return Kernel32.GetPrivateProfileString(lpAppName, lpKeyName, lpDefault, lpReturnedString, nSize, lpFileName)
    End Function
    ''' <summary>
    ''' The Win32 result is nonzero on success and is narrowed to Short here.
    ''' </summary>
    Private Function OSWritePrivateProfileString(ByVal AppName As String, ByVal KeyName As String, ByVal keydefault As String, ByVal filename As String) As Short
        Return Kernel32.WritePrivateProfileString(AppName, KeyName, keydefault, filename)
    End Function


    ''' <summary>
    ''' The tag match is exact and case-sensitive, and the first match wins; when no tag matches,
    ''' the function returns Nothing.
    ''' </summary>
    Public Function GetAttributeValue(ByRef varAttributes As Object, ByRef sPassedName As String) As String
        Dim sAttrTag As String
        Dim sAttrVal As String
        Dim ctr As Short

        On Error Resume Next

        For ctr = LBound(varAttributes) To UBound(varAttributes)
            sAttrTag = varAttributes(ctr).TagString
            sAttrVal = varAttributes(ctr).TextString
            If sAttrTag = sPassedName Then
                GetAttributeValue = sAttrVal
                Exit Function
            End If
        Next

    End Function
End Class
