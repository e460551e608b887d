' Links the parts of a drawn cylinder together with extended data, and later uses those links to
' delete the parts and redraw the cylinder. The public routines read entity handles and numbers
' from the AutoCAD prompt and resolve them in the active document through ThisDrawing. They then
' write 1005 handle entries: the main entity lists its parts, and each part points back to it with
' a text tag. UpdateInfoAfterBreak keeps that list current when a line is split. RedrawCylinder
' deletes each listed part and passes values to a Lisp routine through USER system variables.
' Every routine runs under On Error Resume Next, so a failing step is skipped and the rest still
' runs.
Option Strict Off
Option Explicit On

Imports Autodesk.AutoCAD.ApplicationServices

Module ModBind
    ''' <summary>
    ''' One form instance held by the module; RedrawCylinder receives its form as a parameter, so a
    ''' caller may pass this instance or another.
    ''' </summary>
    Public frmSettings As New frmSettings

    Public ReadOnly Property ThisDrawing As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            ' Gives the COM document of the active drawing, which every routine here uses for
            ' prompts, handle lookup, extended data and system variables.
            Return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property

    Public Sub BindComponents()
        On Error Resume Next

        Dim sMainEnt As String
        Dim sSubEnt1 As String
        Dim sSubEnt2 As String
        Dim sNode1 As String
        Dim sNode2 As String

        Dim dDistance As Double
        Dim dAngle As Double
        Dim dRadius As Double

        ' GetString(0) takes no spaces, so each handle ends at the first space or Enter. The five
        ' strings and three reals must be supplied in this order, and a prompt that fails leaves
        ' its variable at its default value.
        sMainEnt = ThisDrawing.Utility.GetString(0)
        sSubEnt1 = ThisDrawing.Utility.GetString(0)
        sSubEnt2 = ThisDrawing.Utility.GetString(0)
        sNode1 = ThisDrawing.Utility.GetString(0)
        sNode2 = ThisDrawing.Utility.GetString(0)
        dDistance = ThisDrawing.Utility.GetReal
        dAngle = ThisDrawing.Utility.GetReal
        dRadius = ThisDrawing.Utility.GetReal

        ' Fixes the stored precision; for example, a distance of 12.3456789123 is kept as
        ' 12.3456789 and an angle of 45.1234567 as 45.12346.
        dDistance = Math.Round(dDistance, 7)
        dAngle = Math.Round(dAngle, 5)
        dRadius = Math.Round(dRadius, 5)

        BindEnts(sMainEnt, sSubEnt1, sSubEnt2, sNode1, sNode2, dDistance, dAngle, dRadius)
    End Sub

    ''' <summary>
    ''' The main entity gets index 0 for the application name from RegappName, indices 1 to 4 for
    ''' the four part handles, and indices 5 to 7 for distance, angle and radius. RedrawCylinder
    ''' reads these fixed positions.
    ''' </summary>
    Private Sub BindEnts(ByRef sMainEnt As String, ByRef sSubEnt1 As String, ByRef sSubEnt2 As String,
                         ByRef sNode1 As String, ByRef sNode2 As String,
                         ByRef dDistance As Double, ByRef dAngle As Double, ByRef dRadius As Double)
        On Error Resume Next

        Dim oEnt As Autodesk.AutoCAD.Interop.Common.AcadEntity
        Dim oSub1 As Autodesk.AutoCAD.Interop.Common.AcadEntity
        Dim oSub2 As Autodesk.AutoCAD.Interop.Common.AcadEntity
        Dim oNode1 As Autodesk.AutoCAD.Interop.Common.AcadEntity
        Dim oNode2 As Autodesk.AutoCAD.Interop.Common.AcadEntity

        ' A handle that does not resolve leaves its variable unset, and the SetXData call on it
        ' below is then skipped by On Error Resume Next.
        oEnt = ThisDrawing.HandleToObject(sMainEnt)
        oSub1 = ThisDrawing.HandleToObject(sSubEnt1)
        oSub2 = ThisDrawing.HandleToObject(sSubEnt2)
        oNode1 = ThisDrawing.HandleToObject(sNode1)
        oNode2 = ThisDrawing.HandleToObject(sNode2)

        'Drow xdata in extrusion line
        Dim rcRequestCode(0 To 7) As Short
        Dim oData(0 To 7) As Object

        rcRequestCode(0) = 1001
        oData(0) = RegappName

        rcRequestCode(1) = 1005
        oData(1) = sSubEnt1
        rcRequestCode(2) = 1005
        oData(2) = sSubEnt2
        rcRequestCode(3) = 1005
        oData(3) = sNode1
        rcRequestCode(4) = 1005
        oData(4) = sNode2

        rcRequestCode(5) = 1040
        oData(5) = dDistance
        rcRequestCode(6) = 1040
        oData(6) = dAngle
        rcRequestCode(7) = 1040
        oData(7) = dRadius

        oEnt.SetXData(rcRequestCode, oData)

        'subent1
        Dim oRequestCode(0 To 3) As Short
        Dim oData1(0 To 3) As Object

        ' The first part gets a back-link to the main entity, a "CYLINDER" tag and the distance,
        ' which is the same four-item layout that BindBreakEnts writes on break lines.
        oRequestCode(0) = 1001
        oData1(0) = RegappName
        oRequestCode(1) = 1005
        oData1(1) = sMainEnt
        oRequestCode(2) = 1000
        oData1(2) = "CYLINDER"
        oRequestCode(3) = 1040
        oData1(3) = dDistance

        oSub1.SetXData(oRequestCode, oData1)

        'subent2
        Dim oRequestCode1(0 To 2) As Short
        Dim oData2(0 To 2) As Object

        ' This three-item array is reused for the centerline and both nodes. Only the tag at index
        ' 2 changes, so each SetXData has to run before the next overwrite.
        oRequestCode1(0) = 1001
        oData2(0) = RegappName
        oRequestCode1(1) = 1005
        oData2(1) = sMainEnt

        oRequestCode1(2) = 1000
        oData2(2) = "CENTERLINE"
        oSub2.SetXData(oRequestCode1, oData2)

        'node1
        oRequestCode1(2) = 1000
        oData2(2) = "NODE1"
        oNode1.SetXData(oRequestCode1, oData2)

        'node2
        oRequestCode1(2) = 1000
        oData2(2) = "NODE2"
        oNode2.SetXData(oRequestCode1, oData2)
    End Sub

    ''' <summary>
    ''' Both checks come before any deletion, so a wrong object or a non-numeric length leaves the
    ''' drawing untouched.
    ''' </summary>
    Public Sub RedrawCylinder(ByRef sHandle As String, ByRef settingsForm As frmSettings)
        On Error Resume Next

        Dim oInfoBlock As Autodesk.AutoCAD.Interop.Common.AcadObject
        Dim sXDataParse As String
        oInfoBlock = ThisDrawing.HandleToObject(sHandle)

        If oInfoBlock.ObjectName <> "AcDbBlockReference" Then Exit Sub

        If Not oInfoBlock.HasAttributes Then Exit Sub
        ' Without a length the cylinder could not be drawn again, so its parts are kept.
        If Not IsNumeric(settingsForm.txtLength.Text) Then Exit Sub

        Dim oDataType As Object
        Dim oXDataArray As Object
        Dim oEnt As Autodesk.AutoCAD.Interop.Common.AcadEntity

        Dim oPt As Object
        Dim oAngle As Double
        Dim oDistance As Double
        Dim dRadius As Double
        Dim sType As String, sSize As String, i As Short


        oPt = oInfoBlock.InsertionPoint

        ' The empty application name asks for the entity's extended data without filtering by
        ' application. The fixed indices below match the layout BindEnts writes.
        oInfoBlock.GetXData("", oDataType, oXDataArray)

        sXDataParse = oXDataArray(1)
        oEnt = ThisDrawing.HandleToObject(sXDataParse)
        ' The layer of the first part is saved in USERS4 before that part is deleted, so it is
        ' still readable afterwards.
        sType = oEnt.Layer
        ThisDrawing.SetVariable("users4", sType)
        oEnt.Delete()

        sXDataParse = oXDataArray(2)
        oEnt = ThisDrawing.HandleToObject(sXDataParse)
        oEnt.Delete()

        sXDataParse = oXDataArray(3)
        oEnt = ThisDrawing.HandleToObject(sXDataParse)
        oEnt.Delete()

        sXDataParse = oXDataArray(4)
        oEnt = ThisDrawing.HandleToObject(sXDataParse)
        oEnt.Delete()

        ' The stored distance is halved, so a stored 50 is passed on as 25.
        oDistance = oXDataArray(5) / 2
        oAngle = oXDataArray(6)
        dRadius = oXDataArray(7)


        On Error GoTo L0

        ' Indices from 8 hold the extra line handles appended by UpdateInfoAfterBreak. With none,
        ' UBound is 7 and the loop body does not run.
        For i = 8 To UBound(oXDataArray)
            sXDataParse = oXDataArray(i)
            On Error Resume Next
            oEnt = ThisDrawing.HandleToObject(sXDataParse)
            oEnt.Delete()
            If i > UBound(oXDataArray) Then Exit For
        Next i
L0:
        On Error Resume Next

        ' Format is x,y,z|radius|distance|handle, for example "10,20,0|2|25|2F1", with a point as
        ' the decimal separator whatever the regional settings.
        sXDataParse = String.Format(Globalization.CultureInfo.InvariantCulture, "{0},{1},{2}|{3}|{4}|{5}", oPt(0), oPt(1), oPt(2), dRadius, oDistance, sHandle)
        ThisDrawing.SetVariable("users1", sXDataParse)
        sType = settingsForm.lstSize.Text
        ' oSizeList maps the selected list text to a size. When it yields nothing, the list text
        ' itself goes through CDbl into USERR1.
        sSize = settingsForm.oSizeList(sType)

        'send command
        If Len(sSize) = 0 Then sSize = sType
        ThisDrawing.SetVariable("userr1", CDbl(sSize))
        ThisDrawing.SetVariable("userr2", CDbl(settingsForm.txtLength.Text))
        ' The Lisp routine reads the USERS1, USERS4, USERR1 and USERR2 values set above, and vbCr
        ' ends the command input.
        ThisDrawing.SendCommand("(RedrawCylinder)" & vbCr)
    End Sub

    ''' <summary>
    ''' Tags a break line with a back-link to the cylinder, a "CYLINDER" tag and the distance, so it
    ''' carries the same layout as the first part written by BindEnts.
    ''' </summary>
    Public Sub BindBreakEnts()
        On Error Resume Next

        Dim sCylHandle As String
        Dim dDistance As Double
        Dim oCylinder As Autodesk.AutoCAD.Interop.Common.AcadEntity
        Dim oLine As Autodesk.AutoCAD.Interop.Common.AcadEntity
        Dim sBreaklineHandle As String

        sCylHandle = ThisDrawing.Utility.GetString(0)
        sBreaklineHandle = ThisDrawing.Utility.GetString(0)
        dDistance = ThisDrawing.Utility.GetReal

        oCylinder = ThisDrawing.HandleToObject(sCylHandle)
        oLine = ThisDrawing.HandleToObject(sBreaklineHandle)

        'subent1
        Dim oRequestCode(0 To 3) As Short
        Dim oData1(0 To 3) As Object

        oRequestCode(0) = 1001
        oData1(0) = RegappName
        oRequestCode(1) = 1005
        oData1(1) = sCylHandle
        oRequestCode(2) = 1000
        oData1(2) = "CYLINDER"
        oRequestCode(3) = 1040
        oData1(3) = dDistance

        oLine.SetXData(oRequestCode, oData1)
    End Sub

    Public Sub UpdateInfoAfterBreak()
        On Error Resume Next

        Dim sCylHandle As String
        Dim sPreviousLineHandle As String
        Dim sNewLine1Handle As String
        Dim oCylEnt As Autodesk.AutoCAD.Interop.Common.AcadEntity
        Dim oData As Object
        Dim oDataType As Object
        Dim i As Short
        Dim sNewLineHandles As String
        Dim bFound As Boolean
        Dim j, k As Short
        Dim vLineHandles As Object

        sCylHandle = ThisDrawing.Utility.GetString(0)
        sPreviousLineHandle = ThisDrawing.Utility.GetString(0)
        sNewLineHandles = ThisDrawing.Utility.GetString(0)
        ' Takes a comma list such as "2A,2B,2C". The first handle replaces the old link in place,
        ' and the rest are appended below.
        vLineHandles = Split(sNewLineHandles, ",")
        sNewLine1Handle = vLineHandles(0)

        oCylEnt = ThisDrawing.HandleToObject(sCylHandle)
        oCylEnt.GetXData("", oDataType, oData)

        ' From here any error jumps to the end, so the SetXData writes that would follow are
        ' skipped.
        On Error GoTo L0

        ' Only the first 1005 entry equal to the old handle is replaced. If none matches, the data
        ' is written back unchanged and nothing is appended.
        For i = 0 To UBound(oDataType)
            If oDataType(i) = 1005 Then
                If sPreviousLineHandle = CStr(oData(i)) Then
                    oData(i) = sNewLine1Handle
                    bFound = True
                    Exit For
                End If
            End If
        Next i
        oCylEnt.SetXData(oDataType, oData)

        If bFound Then
            k = UBound(vLineHandles)
            ' ReDim Preserve grows both arrays together so that type and value stay paired. For
            ' example, with old handle 1F and list "2A,2B,2C", 1F becomes 2A, and 2B and 2C land
            ' at indices 8 and 9 when the data ended at 7.
            For i = 1 To k
                j = UBound(oDataType) + 1
                ReDim Preserve oDataType(0 To j)
                ReDim Preserve oData(0 To j)
                sNewLine1Handle = vLineHandles(i)
                oDataType(j) = 1005
                oData(j) = sNewLine1Handle
            Next i
            oCylEnt.SetXData(oDataType, oData)
        End If
L0:
    End Sub

    ''' <summary>
    ''' Writes the same three-item layout used for the centerline and nodes, tagged "BREAKLINE", on
    ''' the second handle with a back-link to the first.
    ''' </summary>
    Public Sub BindBreakLineEnts()
        On Error Resume Next
        'subent2

        Dim oEnt As Autodesk.AutoCAD.Interop.Common.AcadEntity
        Dim oSub2 As Autodesk.AutoCAD.Interop.Common.AcadEntity
        Dim sMainEnt As String
        Dim sSubEnt2 As String

        sMainEnt = ThisDrawing.Utility.GetString(0)
        sSubEnt2 = ThisDrawing.Utility.GetString(0)

        oEnt = ThisDrawing.HandleToObject(sMainEnt)
        oSub2 = ThisDrawing.HandleToObject(sSubEnt2)

        Dim oRequestCode(0 To 2) As Short
        Dim oData2(0 To 2) As Object

        oRequestCode(0) = 1001
        oData2(0) = RegappName
        oRequestCode(1) = 1005
        oData2(1) = sMainEnt

        oRequestCode(2) = 1000
        oData2(2) = "BREAKLINE"
        oSub2.SetXData(oRequestCode, oData2)
    End Sub
End Module
