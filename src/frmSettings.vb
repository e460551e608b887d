' A settings dialog where the user picks one of five options (IPS, AWWA, copper, pressfit, HDPE)
' and imperial or metric units, then sees size, description, end-condition and service lists
' loaded from the matching ini file in oBom.WinFolder(). Each option handler, and ResetOptions
' after a unit change, calls a defaults routine that passes one file name to
' GetComponentVariables, which rebuilds the lists and the lookups oSizeList, oSortCol and
' oServiceCodes. bInitialized keeps the handlers idle until UserForm_Initialize has run. OK and
' Cancel hide the form instead of closing it, so the caller can still read bOkWasPicked and the
' selections.
Imports Microsoft.VisualBasic.Compatibility

Friend Class frmSettings
	
	''' <summary>
	''' Public so the caller can test it after the hidden dialog returns; only cmdOk_Click sets it
	''' True.
	''' </summary>
	Public bOkWasPicked As Boolean
	''' <summary>
	''' Chooses the ini section GetComponentVariables reads, "Metric" when True and "Imperial" when
	''' False, so the first load is imperial.
	''' </summary>
	Private bMetricSet As Boolean
    ''' <summary>
    ''' Keyed by the displayed size text and holding the output value; when a record has no output
    ''' value, the size itself is stored.
    ''' </summary>
    Public oSizeList As Microsoft.VisualBasic.Collection
	''' <summary>
	''' Description text to sort code, filled only for description records that contain "=".
	''' </summary>
	Dim oSortCol As Microsoft.VisualBasic.Collection
	Dim oServiceCodes As ValItems
	Dim bInitialized As Boolean
	
	''' <summary>
	''' Puts the sort code of the chosen description into txtSortCode.
	''' </summary>
	Private Sub lstDesc_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstDesc.SelectedIndexChanged
        On Error Resume Next
        Dim sDesc As String
        Dim sSortCode As String

        sDesc = VB6.GetItemString(lstDesc, lstDesc.SelectedIndex)
        ' Descriptions without "=" are listed but have no key here, and an empty code leaves the
        ' current text unchanged.
        If InCollection(oSortCol, sDesc) Then
            sSortCode = oSortCol.Item(sDesc)
            If Len(sSortCode) > 0 Then Me.txtSortCode.Text = sSortCode
        End If

    End Sub
	
	Private Sub UserForm_Initialize()
        On Error Resume Next

        ' Set before IPSDefaults so the option handlers run from this point on.
        bInitialized = True
        bOkWasPicked = False
        If oBom Is Nothing Then
            oBom = New Bom
        End If
        Me.lstSize.Items.Clear()
        Me.lstDesc.Items.Clear()
        Me.lstEndCond.Items.Clear()
        Me.lstServices.Items.Clear()

        IPSDefaults()

        Me.lstSize.SelectedIndex = 0
        Me.lstDesc.SelectedIndex = 0
        Me.lstEndCond.SelectedIndex = 0
        Me.lstServices.SelectedIndex = 0

    End Sub
	
	''' <summary>
	''' Hiding keeps the form and its selections alive for the caller.
	''' </summary>
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		bOkWasPicked = True
        Me.Hide()
    End Sub

    Private Sub txtLength_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLength.TextChanged
        ' An empty field keeps OK enabled. "abc" disables OK and shows a message, while "-2" or
        ' "0" disables it without a message.
        If Len(txtLength.Text) > 0 Then
            If Not IsNumeric(txtLength.Text) Then
                cmdOK.Enabled = False
                MsgBox("Length field must be numeric", vbCritical, "Error")
            ElseIf CDbl(txtLength.Text) <= 0 Then
                cmdOK.Enabled = False
                Exit Sub
            Else
                cmdOK.Enabled = True
            End If
        Else
            cmdOK.Enabled = True
        End If
    End Sub
	
	Private Sub optIPS_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optIPS.CheckedChanged
        If Not bInitialized Then Exit Sub
        If optIPS.Checked Then IPSDefaults()
    End Sub
	
	Private Sub OptAWWA_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptAWWA.CheckedChanged
        If Not bInitialized Then Exit Sub
        If OptAWWA.Checked Then AWWADefaults()
    End Sub
	
	Private Sub optCopper_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optCopper.CheckedChanged
        If Not bInitialized Then Exit Sub
        If optCopper.Checked Then CopperDefaults()
    End Sub
	
	Private Sub optPressfit_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optPressfit.CheckedChanged
        If Not bInitialized Then Exit Sub
        If optPressfit.Checked Then PRESSFITDefaults()
    End Sub
	
	Private Sub optHDPE_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optHDPE.CheckedChanged
        If Not bInitialized Then Exit Sub
        If optHDPE.Checked Then HDPEDefaults()
    End Sub
	
	Private Sub optImperial_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optImperial.CheckedChanged

        If Not bInitialized Then Exit Sub

        ' Both unit handlers read optMetric.Checked, so the result is right whichever handler
        ' fires. One click can fire both handlers, which reloads the file twice.
        bMetricSet = optMetric.Checked
        ResetOptions()

    End Sub

    Private Sub optMetric_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optMetric.CheckedChanged

        If Not bInitialized Then Exit Sub

        bMetricSet = optMetric.Checked
        ResetOptions()

    End Sub

    ''' <summary>
    ''' Calls the handler of the checked option directly, which reloads that option's file in the
    ''' new units.
    ''' </summary>
    Private Sub ResetOptions()

        If Me.optIPS.Checked Then

            optIPS_CheckStateChanged(optIPS, New System.EventArgs())

        ElseIf Me.OptAWWA.Checked Then

            OptAWWA_CheckStateChanged(OptAWWA, New System.EventArgs())

        ElseIf Me.optCopper.Checked Then

            optCopper_CheckStateChanged(optCopper, New System.EventArgs())

        ElseIf Me.optPressfit.Checked Then

            optPressfit_CheckStateChanged(optPressfit, New System.EventArgs())

        ElseIf Me.optHDPE.Checked Then

            optHDPE_CheckStateChanged(optHDPE, New System.EventArgs())

        End If

    End Sub


    Private Sub IPSDefaults()

        GetComponentVariables("IPS.ini")

    End Sub

    Private Sub CopperDefaults()

        GetComponentVariables("COPPER.ini")

    End Sub

    Private Sub AWWADefaults()

        GetComponentVariables("AWWA.ini")

    End Sub

    Private Sub PRESSFITDefaults()

        GetComponentVariables("PRESSFIT.ini")

    End Sub

    Private Sub HDPEDefaults()

        GetComponentVariables("HDPE.ini")

    End Sub


    ''' <summary>
    ''' If the file is missing, the routine returns and the previous lists stay. Any exception is
    ''' traced and swallowed, so the lists can be left part-filled.
    ''' </summary>
    Private Sub GetComponentVariables(ByRef sFileName As String)
        Try


            Dim sIniFile As String = _
                oBom.WinFolder() & sFileName
            If Len(Dir(sIniFile)) = 0 Then Exit Sub

            Dim oList As Microsoft.VisualBasic.Collection
            If bMetricSet Then
                oList = GetPrivateProfileSection("Metric", sIniFile)
            Else
                oList = GetPrivateProfileSection("Imperial", sIniFile)
            End If
            ' <Size>=<InputValue>,<OutputValue>
            Dim sSizeRecord As String, sDefaultSortCode As String
            Dim vSizeArray As Object
            oSizeList = New Microsoft.VisualBasic.Collection
            Me.lstSize.Items.Clear()
            For Each oItem In oList
                sSizeRecord = CStr(oItem)
                ' Example: record "A,B" shows A and stores B under key A. Record "A" stores A
                ' under key A. A repeated size makes Collection.Add throw, which ends the load at
                ' the Catch.
                vSizeArray = Split(sSizeRecord, ",")
                Me.lstSize.Items.Add(CStr(vSizeArray(0)))
                If UBound(vSizeArray) = 0 Then
                    'If only size listed (e.g. Metric), screen and model values will be identical
                    oSizeList.Add(vSizeArray(0), CStr(vSizeArray(0)))
                Else
                    oSizeList.Add(vSizeArray(1), CStr(vSizeArray(0)))
                End If
            Next

            oList = GetPrivateProfileSection("Descriptions", sIniFile)
            ' <Description>=<SortCode>
            oSortCol = New Microsoft.VisualBasic.Collection
            Dim vDescArray As Object
            Dim sDescRecord As String
            Me.lstDesc.Items.Clear()
            For Each oItem In oList
                sDescRecord = CStr(oItem)
                ' Only the text before the first "=" is shown and only the part after it is kept
                ' as the code. The first code found becomes the default in txtSortCode.
                vDescArray = Split(sDescRecord, "=")
                Me.lstDesc.Items.Add(vDescArray(0))
                If UBound(vDescArray) > 0 Then
                    oSortCol.Add(vDescArray(1), CStr(vDescArray(0)))
                    If sDefaultSortCode Is Nothing Then sDefaultSortCode = vDescArray(1)
                End If
            Next

            oList = GetPrivateProfileSection("EndConditions", sIniFile)
            ' <EndCondition>
            Me.lstEndCond.Items.Clear()
            For Each oItem In oList
                Me.lstEndCond.Items.Add(CStr(oItem))
            Next

            ' Services come back as ValItems, not a Collection, and are shown as name=value.
            Me.oServiceCodes = GetPrivateProfileSection2("Services", sIniFile)
            ' <Service>=<Code>
            Me.lstServices.Items.Clear()
            Dim oVal As ValItem
            For Each oVal In oServiceCodes.Items
                Me.lstServices.Items.Add(oVal.ValName & "=" & oVal.Value)
            Next

            ' If a list is empty, setting index 0 throws, and the later steps, including the
            ' default sort code, are skipped.
            Me.lstSize.SelectedIndex = 0
            Me.lstDesc.SelectedIndex = 0
            Me.lstEndCond.SelectedIndex = 0
            Me.lstServices.SelectedIndex = 0
            Me.txtSortCode.Text = sDefaultSortCode
        Catch ex As Exception
            Trace.WriteLine(ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Drops the description and service lookups. oSizeList is left set.
    ''' </summary>
    Private Sub UserForm_Terminate()
        oSortCol = Nothing
        oServiceCodes = Nothing
    End Sub
	
	''' <summary>
	''' Hides the form like OK, but with bOkWasPicked False so the caller ignores the selections.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		bOkWasPicked = False
        Me.Hide()
    End Sub
End Class
