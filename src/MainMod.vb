' Runs the AutoCAD pipe commands that create, edit, reapply and display pipe data through one
' shared settings dialog. Data moves two ways: FillOutSettingsBlockFromAttributes copies an info
' block's attributes and XData length into the form, and UpdateAttribute writes the form back into
' those attributes. Results for the new-pipe command leave through the USERI1, USERR1 and USERR2
' system variables, while InfoLink publishes a linked cylinder's handle and lengths through
' USERS4, USERR3 and USERR4. Each edit command resets the user variables, picks the info block,
' then clears and fills the form before showing or applying it.
Option Explicit On


Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Imports System.IO
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Customization
Imports Autodesk.AutoCAD.Colors



Imports Autodesk.AutoCAD.ApplicationServices.Core

Module MainMod


    ''' <summary>
    ''' XData application name under which a pipe's parts are linked and its length is stored.
    ''' </summary>
    Public Const RegappName As String = "VicPiping"
    ''' <summary>
    ''' The pipe dialog that ModBind holds, so that every pipe command shares one form.
    ''' </summary>
    Public Property frmSettings As frmSettings
        Get
            ' The form lives on ModBind, so assigning here replaces the dialog that every command
            ' in this module uses.
            Return ModBind.frmSettings
        End Get
        Set(value As frmSettings)
            ModBind.frmSettings = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True only while FillOutSettingsBlockFromAttributes is writing control values, so
    ''' other code can tell programmatic changes from user edits.
    ''' </summary>
    Public bFillingOutDlg As Boolean

    ReadOnly Property ThisDrawing As AcadDocument
        Get
            ' Gives the COM AcadDocument of whichever drawing is active at the moment of the call,
            ' so each use follows the current document.
            Return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument
        End Get
    End Property


    Public Sub test()
        ' Replaces the shared dialog with a fresh one, discarding any state the previous form
        ' held.
        frmSettings = New frmSettings
        MessageBox.Show("Test.")
    End Sub

    Public Sub NewVicSettings()

        Try


            ' The form is created only once and then reused, so values and enabled states left by
            ' an earlier command remain until they are set again.
            If frmSettings Is Nothing Then
                frmSettings = New frmSettings
            End If

            EnAbleOnNew()
            frmSettings.Text = "New Quaretix Pipe Data"
            frmSettings.DetailsFrame.Enabled = True
            frmSettings.frameModule.Enabled = True
            frmSettings.cmdOK.Enabled = True
            frmSettings.bOkWasPicked = False
            frmSettings.ShowDialog()
            Autodesk.AutoCAD.Internal.Utils.SetFocusToDwgView()
            ' USERR1 and USERR2 are zeroed first, so a cancelled dialog or a failed conversion
            ' below leaves them at 0.
            ThisDrawing.SetVariable("userr1", 0)
            ThisDrawing.SetVariable("userr2", 0)
            If frmSettings.bOkWasPicked Then
                ' USERI1 is set before the size is converted; if CDbl throws, the catch leaves
                ' USERI1 at 1 and USERR1 at 0.
                ThisDrawing.SetVariable("useri1", 1)
                Dim sKey As String
                sKey = frmSettings.lstSize.Text
                Dim sSizeValue As String
                ' The size text is a key into oSizeList; for example, a key that maps to "4.5"
                ' stores 4.5 in USERR1, and an empty mapping falls back to converting the key text
                ' itself.
                sSizeValue = frmSettings.oSizeList.Item(sKey)
                If Len(sSizeValue) = 0 Then sSizeValue = sKey
                ThisDrawing.SetVariable("userr1", CDbl(sSizeValue))

                If Len(frmSettings.txtLength.Text) > 0 Then
                    ' A length that is empty or not numeric leaves USERR2 at 0 instead of raising
                    ' an error.
                    If IsNumeric(frmSettings.txtLength.Text) Then ThisDrawing.SetVariable("userr2", CDbl(frmSettings.txtLength.Text))
                End If

            Else
                ThisDrawing.SetVariable("useri1", 0)
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    Public Sub UpdateAttributeFromAutoCAD()
        On Error Resume Next
        Dim sHandle As String
        ' USERS1 must already hold the handle of the info block; with On Error Resume Next, a
        ' missing or invalid handle makes the update do nothing.
        sHandle = ThisDrawing.GetVariable("users1")
        UpdateAttribute(sHandle)
    End Sub
    ''' <summary>
    ''' Writes the current form values into the block's attributes, matched by tag without regard to
    ''' case; tags not listed in the Select are left unchanged.
    ''' </summary>
    Private Sub UpdateAttribute(ByRef sHandle As String)
        On Error Resume Next

        Dim oEntity As AcadEntity
        Dim vAux As Object, vTag As Object
        Dim i As Short, sVar As String, sValue As String

        oEntity = ThisDrawing.HandleToObject(sHandle)
        ' Only attributed block references qualify; any other entity ends the routine without
        ' changes.
        If oEntity.ObjectName <> "AcDbBlockReference" Then Exit Sub

        'Test whether the entity was a block with attributes
        If Not oEntity.HasAttributes Then Exit Sub

        vAux = oEntity.GetAttributes
        For i = LBound(vAux) To UBound(vAux)
            'Check whether the attribute name corresponds to a quantity variable
            sVar = vAux(i).TagString
            Select Case UCase(sVar)
                Case "SIZE"
                    ' An empty field is replaced by a single space, both on the form and in the
                    ' attribute, so the attribute is never written as an empty string.
                    If Len(frmSettings.lstSize.Text) = 0 Then
                        frmSettings.lstSize.Text = " "
                    End If

                    vAux(i).TextString = frmSettings.lstSize.Text

                Case "DESC"
                    If Len(frmSettings.lstDesc.Text) = 0 Then
                        frmSettings.lstDesc.Text = " "
                    End If

                    vAux(i).TextString = frmSettings.lstDesc.Text

                Case "WGHT"
                    If Len(frmSettings.txtWeight.Text) = 0 Then
                        frmSettings.txtWeight.Text = " "
                    End If
                    vAux(i).TextString = frmSettings.txtWeight.Text

                Case "P/N_1"
                    If Len(frmSettings.txtPieceMark.Text) = 0 Then
                        frmSettings.txtPieceMark.Text = " "
                    End If

                    vAux(i).TextString = frmSettings.txtPieceMark.Text

                Case "P/N_2"
                    If Len(frmSettings.txtPieceMark2.Text) = 0 Then
                        frmSettings.txtPieceMark2.Text = " "
                    End If

                    vAux(i).TextString = frmSettings.txtPieceMark2.Text

                Case "SORT"
                    If Len(frmSettings.txtSortCode.Text) = 0 Then
                        frmSettings.txtSortCode.Text = " "
                    End If
                    vAux(i).TextString = frmSettings.txtSortCode.Text

                Case "ENDCOND"
                    If Len(frmSettings.lstEndCond.Text) = 0 Then
                        frmSettings.lstEndCond.Text = " "
                    End If
                    vAux(i).TextString = frmSettings.lstEndCond.Text

                Case "SERVICE"
                    Dim vServices As Object
                    If Len(frmSettings.lstServices.Text) = 0 Then
                        frmSettings.lstServices.Text = " "
                    End If
                    ' The service list shows "name=value"; only the part before the first "=" is
                    ' stored, which matches the name that GetServiceFromModule later looks up.
                    vServices = Split(frmSettings.lstServices.Text, "=")
                    vAux(i).TextString = vServices(0)

                Case "USER_1"
                    If Len(frmSettings.txtUser1.Text) = 0 Then
                        frmSettings.txtUser1.Text = " "
                    End If
                    vAux(i).TextString = frmSettings.txtUser1.Text

                Case "USER_2"
                    If Len(frmSettings.txtUser2.Text) = 0 Then
                        frmSettings.txtUser2.Text = " "
                    End If
                    vAux(i).TextString = frmSettings.txtUser2.Text

                Case "USER_3"
                    If Len(frmSettings.txtUser3.Text) = 0 Then
                        frmSettings.txtUser3.Text = " "
                    End If
                    vAux(i).TextString = frmSettings.txtUser3.Text

                Case "USER_4"
                    If Len(frmSettings.txtUser4.Text) = 0 Then
                        frmSettings.txtUser4.Text = " "
                    End If
                    vAux(i).TextString = frmSettings.txtUser4.Text

                Case "MODULE"
                    ' The checked module option is stored as its name, and the checks run in
                    ' order, so the first checked option wins.
                    If frmSettings.optIPS.Checked Then
                        sValue = "IPS"
                    ElseIf frmSettings.OptAWWA.Checked Then
                        sValue = "AWWA"
                    ElseIf frmSettings.optCopper.Checked Then
                        sValue = "COPPER"
                    ElseIf frmSettings.optPressfit.Checked Then
                        sValue = "PRESSFIT"
                    ElseIf frmSettings.optHDPE.Checked Then
                        sValue = "HDPE"
                    End If
                    vAux(i).TextString = sValue

            End Select
        Next i
    End Sub
    ''' <summary>
    ''' Clears only text boxes and leaves list controls alone; EditPipe and the other commands call
    ''' it so fields missing from a block do not keep values from a previous pipe.
    ''' </summary>
    Private Sub ClearTextFields()
        On Error Resume Next

        'Now update the dialog
        frmSettings.txtLength.Text = ""
        frmSettings.txtWeight.Text = ""
        frmSettings.txtPieceMark2.Text = ""
        frmSettings.txtPieceMark.Text = ""
        frmSettings.txtSortCode.Text = ""

        frmSettings.txtUser1.Text = ""
        frmSettings.txtUser2.Text = ""
        frmSettings.txtUser3.Text = ""
        frmSettings.txtUser4.Text = ""

        Err.Clear()

    End Sub
    Private Sub DisAbleOnEdit()
        ' Disabling the module frame keeps an existing pipe's module from being changed.
        frmSettings.frameModule.Enabled = False
    End Sub
    Private Sub EnAbleOnNew()
        frmSettings.lstSize.Enabled = True
        frmSettings.txtLength.Enabled = True
        frmSettings.frameModule.Enabled = True
    End Sub
    ''' <summary>
    ''' Lets the user edit a picked pipe; attributes are written and RedrawCylinder runs only when
    ''' the dialog reports that OK was picked.
    ''' </summary>
    Public Sub EditPipe()
        On Error Resume Next
        ThisDrawing.SetVariable("userr1", 0)
        ThisDrawing.SetVariable("userr2", 0)
        ThisDrawing.SetVariable("useri1", 0)
        Dim sInfoHandle As String
        ' With On Error Resume Next, a failed pick leaves the handle empty, and that case gets the
        ' error message below.
        sInfoHandle = GetInfoBlock()
        If Len(sInfoHandle) = 0 Then
            MsgBox("Vic Pipe not found." & vbCr & "Please select a valid Vic Pipe.", MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If
        ' The order matters: the form is cleared before being filled, so only values taken from
        ' the picked block remain.
        DisAbleOnEdit()
        ClearTextFields()
        FillOutSettingsBlockFromAttributes(sInfoHandle)

        frmSettings.Text = "Edit Quaretix Pipe Data"
        frmSettings.DetailsFrame.Enabled = True
        frmSettings.cmdOK.Enabled = True
        frmSettings.bOkWasPicked = False
        frmSettings.ShowDialog()
        If frmSettings.bOkWasPicked Then


            'Update the fields in the block selected
            UpdateAttribute(sInfoHandle)

            ''Update handles for detail block
            RedrawCylinder(sInfoHandle, frmSettings)

        End If

    End Sub
    ''' <summary>
    ''' Runs the same fill and write as EditPipe, but without showing the dialog, so the block is
    ''' rewritten from its own attributes plus the form's current list and option values.
    ''' </summary>
    Public Sub MendPipe()
        On Error Resume Next
        ThisDrawing.SetVariable("userr1", 0)
        ThisDrawing.SetVariable("userr2", 0)
        ThisDrawing.SetVariable("useri1", 0)
        Dim sInfoHandle As String
        sInfoHandle = GetInfoBlock()
        If Len(sInfoHandle) = 0 Then
            MsgBox("Vic Pipe not found." & vbCr & "Please select a valid Vic Pipe.", MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If
        DisAbleOnEdit()
        ClearTextFields()
        FillOutSettingsBlockFromAttributes(sInfoHandle)

        frmSettings.Text = "Edit Quaretix Pipe Data"
        frmSettings.DetailsFrame.Enabled = True
        ' Forcing the flag to True makes the update below run every time.
        frmSettings.bOkWasPicked = True
        If frmSettings.bOkWasPicked Then


            'Update the fields in the block selected
            UpdateAttribute(sInfoHandle)

            ''Update handles for detail block
            RedrawCylinder(sInfoHandle, frmSettings)

        End If

    End Sub

    ''' <summary>
    ''' Shows a picked pipe's data with the details, module and OK controls disabled, and writes
    ''' nothing back.
    ''' </summary>
    Public Sub PipeProperties()
        On Error Resume Next
        ThisDrawing.SetVariable("userr1", 0)
        ThisDrawing.SetVariable("userr2", 0)
        ThisDrawing.SetVariable("useri1", 0)
        Dim sInfoHandle As String
        sInfoHandle = GetInfoBlock()
        If Len(sInfoHandle) = 0 Then
            MsgBox("Vic Pipe not found." & vbCr & "Please select a valid Vic Pipe.", MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If
        DisAbleOnEdit()

        ClearTextFields()
        FillOutSettingsBlockFromAttributes(sInfoHandle)

        frmSettings.Text = "Quaretix Pipe Data (Read-only)"
        ' These enabled states persist on the shared form; NewVicSettings sets all three back to
        ' enabled, and EditPipe the details and OK.
        frmSettings.DetailsFrame.Enabled = False
        frmSettings.frameModule.Enabled = False
        frmSettings.cmdOK.Enabled = False
        frmSettings.ShowDialog()


    End Sub


    ''' <summary>
    ''' Loads an info block's attributes into the form and takes the pipe length from the first real
    ''' (group code 1040) XData value under RegappName.
    ''' </summary>
    Private Sub FillOutSettingsBlockFromAttributes(ByRef sHandle As String)
        On Error Resume Next


        Dim oEntity As AcadEntity, nLength As Double
        Dim sSize As String, sDesc As String, sPiecemark As String, sEndCond As String, sService As String, sModule As String, sVar As String, sValue As String
        Dim vAux As Object, i As Short, vAttribs As Object, vXDataType As Object, vXDataValue As Object, vTag As Object


        oEntity = ThisDrawing.HandleToObject(sHandle)
        If oEntity.ObjectName <> "AcDbBlockReference" Then Exit Sub

        'Test whether the entity was a block with attributes
        If Not oEntity.HasAttributes Then Exit Sub

        bFillingOutDlg = True

        '*****************************************************************************
        'Fill out dialog with stored data in the Attributes of the pipe (info block)
        '*****************************************************************************
        vAux = oEntity.GetAttributes()
        ' A block whose attribute array is empty still clears bFillingOutDlg before leaving.
        If UBound(vAux) < 0 Then bFillingOutDlg = False : Exit Sub
        For i = LBound(vAux) To UBound(vAux)
            sVar = vAux(i).TagString
            sValue = vAux(i).TextString

            Select Case UCase(sVar)
                Case "SIZE"
                    frmSettings.lstSize.Text = sValue
                    sSize = sValue

                Case "DESC"
                    frmSettings.lstDesc.Text = sValue
                    sDesc = sValue

                Case "WGHT"
                    frmSettings.txtWeight.Text = sValue

                Case "P/N_1"
                    frmSettings.txtPieceMark.Text = sValue

                Case "P/N_2"
                    frmSettings.txtPieceMark2.Text = sValue

                Case "SORT"
                    frmSettings.txtSortCode.Text = sValue

                Case "ENDCOND"
                    sEndCond = sValue
                    frmSettings.lstEndCond.Text = sValue

                Case "SERVICE"
                    ' The service is only remembered here; it is shown after the loop, once the
                    ' module is known.
                    sService = sValue

                Case "USER_1"
                    frmSettings.txtUser1.Text = sValue


                Case "USER_2"
                    frmSettings.txtUser2.Text = sValue

                Case "USER_3"
                    frmSettings.txtUser3.Text = sValue

                Case "USER_4"
                    frmSettings.txtUser4.Text = sValue

                Case "MODULE"
                    ' All module options are cleared first, so an unrecognised module name leaves
                    ' none of them checked.
                    frmSettings.optIPS.Checked = False
                    frmSettings.OptAWWA.Checked = False
                    frmSettings.optCopper.Checked = False
                    frmSettings.optPressfit.Checked = False
                    frmSettings.optHDPE.Checked = False
                    sModule = sValue
                    Select Case UCase(sValue)
                        Case "IPS"
                            frmSettings.optIPS.Checked = True
                        Case "AWWA"
                            frmSettings.OptAWWA.Checked = True
                        Case "COPPER"
                            frmSettings.optCopper.Checked = True
                        Case "PRESSFIT"
                            frmSettings.optPressfit.Checked = True
                        Case "HDPE"
                            frmSettings.optHDPE.Checked = True
                    End Select


            End Select
        Next i
        '*****************************************************************************
        'Retrieve length of cylinder
        '*****************************************************************************
        oEntity.GetXData(RegappName, vXDataType, vAttribs)
        ' Only the first 1040 entry counts, and txtLength keeps its cleared value when no such
        ' entry exists.
        For i = 0 To UBound(vXDataType)
            If vXDataType(i) = 1040 Then
                nLength = vAttribs(i)
                'First fill out text box or listbox with lenght stored
                frmSettings.txtLength.Text = CStr(nLength)
                Exit For
            End If
        Next i

        ' Size, description and end condition are assigned again after the module and length are
        ' set, so the attribute values are the last ones written to these lists.
        frmSettings.lstSize.Text = sSize
        frmSettings.lstDesc.Text = sDesc
        frmSettings.lstEndCond.Text = sEndCond
        ' Shown as "name=value" from the module's ini file, or as empty when that file or that
        ' service is missing.
        frmSettings.lstServices.Text = GetServiceFromModule(sModule, sService)

        bFillingOutDlg = False
    End Sub

    ''' <summary>
    ''' Returns the first 1040 XData real under RegappName, or 0 when the entity is not an
    ''' attributed block reference or has no such value.
    ''' </summary>
    Public Function GetPipeLengthFromHandle(ByRef sHandle As String) As Double
        On Error Resume Next


        Dim oEntity As AcadEntity, nLength As Double
        Dim i As Short, vXDataType As Object, vXDataValue As Object


        oEntity = ThisDrawing.HandleToObject(sHandle)
        If oEntity.ObjectName <> "AcDbBlockReference" Then Exit Function

        'Test whether the entity was a block with attributes
        If Not oEntity.HasAttributes Then Exit Function


        oEntity.GetXData(RegappName, vXDataType, vXDataValue)
        For i = 0 To UBound(vXDataType)
            If vXDataType(i) = 1040 Then
                nLength = vXDataValue(i)
                GetPipeLengthFromHandle = nLength
                Exit Function
            End If
        Next i

    End Function
    ''' <summary>
    ''' Prompts for an entity; an attributed block reference is returned directly, and any other
    ''' entity is followed through the first 1005 (handle) XData value found across all
    ''' applications.
    ''' </summary>
    Private Function GetInfoBlock() As String
        Dim oEntity As AcadObject
        Dim vPickPoint As Object
        ' Has no error handler of its own, so a cancelled pick raises in the caller, whose Resume
        ' Next leaves the returned handle empty.
        ThisDrawing.Utility.GetEntity(oEntity, vPickPoint, "Select Entity: ")
        If oEntity.ObjectName = "AcDbBlockReference" Then
            If oEntity.HasAttributes Then
                GetInfoBlock = oEntity.Handle
                Exit Function
            End If
        End If
        'Recover the info block

        Dim vXDataType As Object, vXDataValue As Object
        Dim i As Short

        oEntity.GetXData("", vXDataType, vXDataValue)
        For i = 0 To UBound(vXDataType)
            If vXDataType(i) = 1005 Then
                GetInfoBlock = vXDataValue(i)
                Exit Function
            End If
        Next i
    End Function
    ''' <summary>
    ''' Reads an info block handle from the command line, follows its first XData handle to the
    ''' cylinder, and publishes that handle and two of its lengths as user variables.
    ''' </summary>
    Public Sub InfoLink()
        On Error GoTo endit
        Dim vXDataType As Object, vXDataValue As Object
        Dim i As Short, sInfoHandle As String, oEntity As AcadEntity
        Dim sCylinderHandle As String
        Dim nFreeLength As Double, nElbowAllowance As Double, nCylinderLength As Double
        Dim sService As String
        Dim j As Short
        ' GetString(0) does not allow spaces, so the handle is typed as a single token.
        sInfoHandle = ThisDrawing.Utility.GetString(0)
        oEntity = ThisDrawing.HandleToObject(sInfoHandle)


        'Recover the cylinder block
        oEntity.GetXData("", vXDataType, vXDataValue)
        For i = 0 To UBound(vXDataType)
            If vXDataType(i) = 1005 Then
                sCylinderHandle = vXDataValue(i)
                ThisDrawing.SetVariable("users4", sCylinderHandle)
                Exit For
            End If
        Next i

        ' j counts 1040 entries on the cylinder; for reals L1, L2, L3 the first goes to USERR4 and
        ' the third to USERR3, and the second is skipped.
        j = 1
        oEntity = ThisDrawing.HandleToObject(sCylinderHandle)
        oEntity.GetXData("", vXDataType, vXDataValue)
        For i = 0 To UBound(vXDataType)
            If vXDataType(i) = 1040 Then
                Select Case j
                    Case 1
                        Dim nPipeLength As Double
                        nPipeLength = vXDataValue(i)
                        ThisDrawing.SetVariable("userr4", nPipeLength)
                    Case 3
                        nCylinderLength = vXDataValue(i)
                        ThisDrawing.SetVariable("userr3", nCylinderLength)
                        ' Leaves as soon as the third real is stored; with fewer than three reals
                        ' USERR3 is not set, and any error jumps to endit.
                        Exit Sub
                End Select
                j = j + 1
            End If
        Next i


endit:
    End Sub

    ''' <summary>
    ''' Builds a tag collection in which each attribute tag is both the key and the value; the
    ''' collection exists only inside this call.
    ''' </summary>
    Private Sub SetAttributeNames()
        Dim oDicAttributes As Object
        If Not oDicAttributes Is Nothing Then Exit Sub
        oDicAttributes = New Collection
        oDicAttributes.Add("SIZE", "SIZE")
        oDicAttributes.Add("DESC", "DESC")
        oDicAttributes.Add("WGHT", "WGHT")
        oDicAttributes.Add("P/N_1", "P/N_1")
        oDicAttributes.Add("P/N_2", "P/N_2")
        oDicAttributes.Add("SORT", "SORT")
        oDicAttributes.Add("ENDCOND", "ENDCOND")
        oDicAttributes.Add("USER_1", "USER_1")
        oDicAttributes.Add("USER_2", "USER_2")
        oDicAttributes.Add("USER_3", "USER_3")
        oDicAttributes.Add("USER_4", "USER_4")


    End Sub

    ''' <summary>
    ''' Collects every XData handle on the info block that resolves to a 3D solid, joined by commas,
    ''' for example "2A,2B" when both linked handles are solids.
    ''' </summary>
    Private Function GetCylinderHandle(ByRef sInfoHandle As String)
        Dim oEntity As AcadEntity, vXDataType As Object, vXDataValue As Object, i As Short, sHandleGood As String, sReturn As String


        On Error GoTo endit
        'Recover the cylinder block handle
        oEntity = ThisDrawing.HandleToObject(sInfoHandle)
        oEntity.GetXData("", vXDataType, vXDataValue)
        For i = 0 To UBound(vXDataType)
            If vXDataType(i) = 1005 Then
                ' sInfoHandle is ByRef, so the caller's variable ends up holding the last handle
                ' read here.
                sInfoHandle = vXDataValue(i)

                'Test whether the handle keeps on being valid (Whether block has not been removed and
                ' trying to connect to it will produce an error
                oEntity = ThisDrawing.HandleToObject(sInfoHandle)
                ' Linked handles that are not 3D solids are skipped and do not appear in the
                ' result.
                If oEntity.ObjectName = "AcDb3DSolid" Then
                    If Len(sReturn) = 0 Then
                        sReturn = sInfoHandle
                    Else
                        sReturn = sReturn & "," & sInfoHandle
                    End If
                End If

            End If
        Next i
        Return sReturn

' Any error, such as a handle that no longer resolves, jumps here and ends the search, and the
' function returns Nothing.
endit:

    End Function

    ''' <summary>
    ''' With Resume Next, a missing key makes the Item lookup fail, so vAux stays Nothing and the
    ''' result is False.
    ''' </summary>
    Public Function ValInCollection(ByRef vntCollection As Object, ByVal sItemName As String) As Boolean
        On Error Resume Next
        Dim vAux As Object
        vAux = vntCollection.Item(sItemName)
        If vAux Is Nothing Then
            ValInCollection = False
        Else
            ValInCollection = True
        End If
    End Function

    Public Function InCollection(ByRef vntCollection As Object, ByVal sItemName As String) As Boolean
        ' If the item is not present in the Collection, an error will generate
        ' If there is no error, then the object only returns True when the item
        ' belongs to the collection
        On Error Resume Next

        ' VarType never returns a negative value, so the result is True whenever Item succeeds; on
        ' a missing key the assignment is skipped and the function keeps its default of False.
        InCollection = (VarType(vntCollection.Item(sItemName)) >= 0)

        On Error GoTo 0
    End Function
    ''' <summary>
    ''' Reads the Services section of "&lt;module&gt;.ini" under oBom.WinFolder and returns
    ''' "name=value" for the entry whose name equals sService, for example "A=B" for an entry A with
    ''' value B.
    ''' </summary>
    Private Function GetServiceFromModule(ByRef sModule As String, ByRef sService As String) As String
        On Error Resume Next
        Dim sBomContainer, sFile As String, oBomSection As ValItems, oBomItem As ValItem, sSearch As String, sVal As String

        ' The Bom object is created on first use and shared afterwards.
        If oBom Is Nothing Then
            oBom = New Bom
        End If
        sFile = oBom.WinFolder & sModule & ".ini"
        If Not File.Exists(sFile) Then
            Return ""
        End If

        sBomContainer = "Services"
        oBomSection = GetPrivateProfileSection2(sBomContainer, sFile)
        For Each oBomItem In oBomSection.Items
            ' Names are compared with case, and the first matching entry is used; when nothing
            ' matches the result is an empty string.
            If sService = oBomItem.ValName Then
                Return sService & "=" & oBomItem.Value
            End If
        Next
        Return ""

    End Function

End Module
