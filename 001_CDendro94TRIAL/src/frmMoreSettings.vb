''' <summary>
''' Keeps a group of program settings in public fields, loads them from stored text parameters and
''' lets the user edit them in a modal dialog. pickupParameters copies each stored value into its
''' field and keeps the current value when the stored one is empty or invalid. chgSettings snapshots
''' every field into a matching old* field, fills the controls and shows the dialog. OK validates
''' the controls back into the fields, writes them all out through updateParameters and closes;
''' Cancel or any other way of closing puts the snapshot back. Flags are stored as the strings "T"
''' and "F".
''' </summary>
Friend Class frmMoreSettings

    ''' <summary>
    ''' Public fields read by the rest of the program; they hold the live values, and the dialog
    ''' edits them in place rather than a copy.
    ''' </summary>
    Public p_rememberDECPaths As Boolean
    Public p_usePathOfCurrentWindow As Boolean

	Public p_copySampleCommentsToCollections As Boolean

	Public p_CreaRefDeTrendRequest As treelib.eDETRENDED
	Public p_CreaRefSumByStem As Boolean
    Public p_CreaRefDisplayLabels As Boolean
	Public p_BigFontForCollectionMembers As Boolean

    Public p_HideCCTTColumns As Boolean = False

    Public p_ClearReportBeforeTestToward As Boolean = False
    Public p_keepCheckedSeparate As Boolean = True
	
	
	''' <summary>
	''' Snapshot taken by chgSettings just before the dialog opens; restore copies each one back, so
	''' a field added here must be added to chgSettings and restore as well.
	''' </summary>
	Private oldUsePathOfCurrentWindow As Boolean
	Private oldRememberDecPaths As Boolean

    Private oldCopySampleCommentsToCollections As Boolean

	Private oldCreaRefDeTrendRequest As treelib.eDETRENDED
	Private oldCreaRefSumByStem As Boolean
    Private oldCreaRefDisplayLabels As Boolean
	
	Private oldbigFontForCollectionMembers As Boolean

    Private oldHideCCTTColumns As Boolean
    Private oldClearReportBeforeTestToward As Boolean

    Private oldKeepCheckedSeparate As Boolean

    Private oldpDecScale001MM As Boolean
    Private oldpDecMissingAsZero As Boolean

    Private oldNoEarlyWoodEither As Boolean
    Private oldCroppedBlockExtension As String
	
	Private oldMinZeroGroupSeparation As Integer

    Private oldCountOnlyMatchesGE As Double
	
	''' <summary>
	''' Set only by a successful OK. FormClosing checks it to decide whether to undo the edits, so
	''' it must be True before Close is called.
	''' </summary>
	Private clickedOK As Boolean = False
	
	
	''' <summary>
	''' Changes the fields only, not the controls, and is not saved until OK; the cmdDefault handler
	''' calls updateFrameValues afterwards to show the result.
	''' </summary>
	Public Sub set_Defaults()

		p_rememberDECPaths = True

		p_usePathOfCurrentWindow = True

        p_copySampleCommentsToCollections = True

        p_CreaRefDeTrendRequest = treelib.eDETRENDED.eHEAVYDETREND
		p_CreaRefSumByStem = True
        p_CreaRefDisplayLabels = False
		p_BigFontForCollectionMembers = True
		p_HideCCTTColumns = False
        p_ClearReportBeforeTestToward = False
        p_keepCheckedSeparate = True

		p_DecScale001MM = False
		p_DecMissingAsZero = False
		p_noEarlyWoodEither = False
		p_croppedBlockExtension = "_C"
		p_minZeroGroupSeparation = 5
        p_CountOnlyMatchesGEX = 6
		
	End Sub
	''' <summary>
	''' Only the exact string "T" gives True; any other non-empty value such as "F" or "t" gives
	''' False, and an empty value leaves the field unchanged. A runtime error, for example CInt
	''' overflowing on a digit string too long for an Integer, jumps to ErrorHandler and skips every
	''' parameter after it, while those already read keep their new values.
	''' </summary>
	Public Sub pickupParameters()
		On Error GoTo ErrorHandler
		
		Dim s As String
		Dim k As Integer
		Dim w As String
		Dim detrendValue As treelib.eDETRENDED
        Dim CountOnlyMatchesGE As Double
		
        s = getParameter(pNameT.eUSEPATHOFCURRENTWINDOW)
		If s <> "" Then
			p_usePathOfCurrentWindow = (s = "T")
		End If
		
        s = getParameter(pNameT.eREMEMBERRWLPATHSEPARATELY)
		If s <> "" Then
			p_rememberDECPaths = (s = "T")
		End If
        s = getParameter(pNameT.eCOPYSAMPLECOMMENTSTOCOLLECTIONS)
		If s <> "" Then
			p_copySampleCommentsToCollections = (s = "T")
		End If
		
        s = getParameter(pNameT.eBIGFONTFORCOLLECTIONMEMBERS)
		If s <> "" Then
			p_BigFontForCollectionMembers = (s = "T")
		End If

        s = getParameter(pNameT.eHIDECCTTCOLUMNS)
        If s <> "" Then
            p_HideCCTTColumns = (s = "T")
        End If

        s = getParameter(pNameT.eCLEARREPORTBEFORETESTTOWARD)
        If s <> "" Then
            p_ClearReportBeforeTestToward = (s = "T")
        End If


        s = getParameter(pNameT.eKEEPCHECKEDSEPARATE)
        If s <> "" Then
            p_keepCheckedSeparate = (s = "T")
        End If


        ' Trim is applied only here and for the no-earlywood flag, so a stored " T" gives True for
        ' these two but False for the other flags.
        s = getParameter(pNameT.eDECSCALE001MM)
        If s <> "" Then
            p_DecScale001MM = Trim(s) = "T"
        End If


        s = getParameter(pNameT.eDECMISSINGASZERO)
        If s <> "" Then
            p_DecMissingAsZero = (s = "T")
        End If

        s = getParameter(pNameT.eNOEARLYWOODEITHER)
        If s <> "" Then
            p_noEarlyWoodEither = Trim(s) = "T"
        End If

        s = getParameter(pNameT.eCROPPEDBLOCKEXTENSION)
        If s <> "" Then
            p_croppedBlockExtension = s
        End If


        ' No upper limit is applied here, although the dialog rejects values above 20.
        s = getParameter(pNameT.eMINZEROGROUPSEPARATION)
        If s <> "" AndAlso isDigits((s)) Then
            p_minZeroGroupSeparation = CInt(s)
        End If

        s = getParameter(pNameT.eCOUNTONLYMATCHESGE)
        If s <> "" AndAlso isIntOrFloat(s) Then
            CountOnlyMatchesGE = CVal(s)
            ' A stored value below 1, or above 90, is ignored and the current value kept.
            If CountOnlyMatchesGE >= 1 And CountOnlyMatchesGE <= 90 Then
                p_CountOnlyMatchesGEX = CountOnlyMatchesGE
            End If
        End If

		
        ' The value has the layout written by updateParameters: the detrend number, then the
        ' sum-by-stem flag, then the display-labels flag, for example "2 T F". If the first word
        ' fails isDigit or its number is above 5, both flags are ignored too. An empty second or
        ' third word leaves that flag unchanged.
        s = getParameter(pNameT.eCREAREFSETTING)
        If s <> "" Then
            k = 1
            w = getword(s, k)
            If isDigit(w) Then
                detrendValue = CShort(w)
                If detrendValue <= 5 Then
                    p_CreaRefDeTrendRequest = detrendValue
                    w = getword(s, k)
                    If w <> "" Then
                        p_CreaRefSumByStem = (w = "T")
                    End If
                    w = getword(s, k)
                    If w <> "" Then
                        p_CreaRefDisplayLabels = (w = "T")
                    End If
                End If
            End If
		End If
		
    ErrorHandler: 
		
	End Sub

	Private Sub updateParameters()

        Dim w As String
        ' The detrend value goes first so that pickupParameters can parse it back with CShort.
        w = p_CreaRefDeTrendRequest & " " & IIf(p_CreaRefSumByStem, "T", "F")
        w = w & " " & IIf(p_CreaRefDisplayLabels, "T", "F")
        setParameter(pNameT.eUSEPATHOFCURRENTWINDOW, CStr(IIf(p_usePathOfCurrentWindow, "T", "F")), False)
		setParameter(pNameT.eREMEMBERRWLPATHSEPARATELY, CStr(IIf(p_rememberDECPaths, "T", "F")), False)
        setParameter(pNameT.eCOPYSAMPLECOMMENTSTOCOLLECTIONS, CStr(IIf(p_copySampleCommentsToCollections, "T", "F")), False)

        setParameter(pNameT.eBIGFONTFORCOLLECTIONMEMBERS, CStr(IIf(p_BigFontForCollectionMembers, "T", "F")), False)

        setParameter(pNameT.eHIDECCTTCOLUMNS, CStr(IIf(p_HideCCTTColumns, "T", "F")), False)
        setParameter(pNameT.eCLEARREPORTBEFORETESTTOWARD, CStr(IIf(p_ClearReportBeforeTestToward, "T", "F")), False)
        setParameter(pNameT.eKEEPCHECKEDSEPARATE, CStr(IIf(p_keepCheckedSeparate, "T", "F")), False)

		setParameter(pNameT.eCREAREFSETTING, w, False)
		setParameter(pNameT.eDECSCALE001MM, CStr(IIf(p_DecScale001MM, "T", "F")), False)
        setParameter(pNameT.eDECMISSINGASZERO, CStr(IIf(p_DecMissingAsZero, "T", "F")), False)
        setParameter(pNameT.eNOEARLYWOODEITHER, CStr(IIf(p_noEarlyWoodEither, "T", "F")), False)
		setParameter(pNameT.eCROPPEDBLOCKEXTENSION, p_croppedBlockExtension, False)
        setParameter(pNameT.eMINZEROGROUPSEPARATION, p_minZeroGroupSeparation.ToString, False)
		setParameter(pNameT.eCOUNTONLYMATCHESGE, CRound(p_CountOnlyMatchesGEX, 1), True)
    End Sub
	
	Public Sub chgSettings()
		'- Spara undan nuvarande.
		oldUsePathOfCurrentWindow = p_usePathOfCurrentWindow


        oldRememberDecPaths = p_rememberDECPaths

		oldCopySampleCommentsToCollections = p_copySampleCommentsToCollections
		
		oldbigFontForCollectionMembers = p_BigFontForCollectionMembers
		oldHideCCTTColumns = p_HideCCTTColumns
        oldClearReportBeforeTestToward = p_ClearReportBeforeTestToward

        oldKeepCheckedSeparate = p_keepCheckedSeparate

		
		oldCreaRefDeTrendRequest = p_CreaRefDeTrendRequest
		
		oldCreaRefSumByStem = p_CreaRefSumByStem
        oldCreaRefDisplayLabels = p_CreaRefDisplayLabels

        oldpDecScale001MM = p_DecScale001MM
        oldpDecMissingAsZero = p_DecMissingAsZero
        oldNoEarlyWoodEither = p_noEarlyWoodEither
		
		oldCroppedBlockExtension = p_croppedBlockExtension
		
		oldMinZeroGroupSeparation = p_minZeroGroupSeparation

        oldCountOnlyMatchesGE = p_CountOnlyMatchesGEX
		
		updateFrameValues()
		' Reset on every opening so that a dialog closed any way but OK is undone.
		clickedOK = False
		
        ' Modal, so chgSettings returns only after the dialog has closed and the fields hold
        ' either the accepted or the restored values.
        ShowDialog()
    End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		' FormClosing restores again because clickedOK is still False; this reapplies the same
		' snapshot and does no harm.
		restore()
		
		Close()
		
	End Sub


    ''' <summary>
    ''' Resets the fields only. A caller that keeps the form open, such as cmdRestore, must call
    ''' updateFrameValues afterwards to show the restored values.
    ''' </summary>
    Private Sub restore()

        p_usePathOfCurrentWindow = oldUsePathOfCurrentWindow
        p_rememberDECPaths = oldRememberDecPaths
        p_copySampleCommentsToCollections = oldCopySampleCommentsToCollections
        p_CreaRefDeTrendRequest = oldCreaRefDeTrendRequest
        p_BigFontForCollectionMembers = oldbigFontForCollectionMembers
        p_HideCCTTColumns = oldHideCCTTColumns
        p_ClearReportBeforeTestToward = oldClearReportBeforeTestToward
        p_keepCheckedSeparate = oldKeepCheckedSeparate
        p_CreaRefSumByStem = oldCreaRefSumByStem
        p_CreaRefDisplayLabels = oldCreaRefDisplayLabels
        p_DecScale001MM = oldpDecScale001MM
        p_DecMissingAsZero = oldpDecMissingAsZero
        p_noEarlyWoodEither = oldNoEarlyWoodEither
        p_croppedBlockExtension = oldCroppedBlockExtension
        p_minZeroGroupSeparation = oldMinZeroGroupSeparation
        p_CountOnlyMatchesGEX = oldCountOnlyMatchesGE

    End Sub
	
	''' <summary>
	''' Moves the fields into the controls. The reverse step is getFrameSettings.
	''' </summary>
	Private Sub updateFrameValues()
		
        chkUsePathOfCurrentWindow.CheckState = CInt(IIf(p_usePathOfCurrentWindow, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked))

        chkRememberDECPaths.CheckState = CInt(IIf(p_rememberDECPaths, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked))
        chkCopySampleComments.CheckState = CInt(IIf(p_copySampleCommentsToCollections, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked))
		
		
        chkUseBigFont.CheckState = CInt(IIf(p_BigFontForCollectionMembers, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked))
        chkHideCCTTColumns.CheckState = CInt(IIf(p_HideCCTTColumns, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked))
        chkClearReportBeforeTestToward.CheckState = CInt(IIf(p_ClearReportBeforeTestToward, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked))
        chkKeepCheckedSeparate.CheckState = CInt(IIf(p_keepCheckedSeparate, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked))
		

		
		' A detrend value that matches none of the four buttons, which pickupParameters can accept
		' up to 5, leaves none checked; getFrameSettings then stores eNODETREND.
		rdHeavyDetrend.Checked = (p_CreaRefDeTrendRequest = treelib.eDETRENDED.eHEAVYDETREND)
		rdPolynomDetrend.Checked = (p_CreaRefDeTrendRequest = treelib.eDETRENDED.ePOLYNOMDETREND)
		rdExpDetrend.Checked = (p_CreaRefDeTrendRequest = treelib.eDETRENDED.eEXPDETREND)
        rdNoDetrend.Checked = (p_CreaRefDeTrendRequest = treelib.eDETRENDED.eNODETREND)

        chkSumByStem.CheckState = CInt(IIf(p_CreaRefSumByStem, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked))
        chkDisplayLabels.Checked = IIf(p_CreaRefDisplayLabels, True, False)
        ' Exactly one of the two unit buttons is checked. Their CheckedChanged handler then
        ' enables or disables the missing-as-zero box.
        If p_DecScale001MM Then
            rdWriteDecUnit_001.Checked = True
        Else
            rdWriteDecUnit_01.Checked = True
        End If
        chkDecMissingAsZero.Checked = p_DecMissingAsZero

        chkNoEarlyWoodEither.CheckState = CInt(IIf(p_noEarlyWoodEither, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked))
		txtCroppedBlocksExtension.Text = p_croppedBlockExtension
		
        txtMinZeroGroupSeparation.Text = p_minZeroGroupSeparation.ToString

        txtCountOnlyMatchesGE.Text = CRound(p_CountOnlyMatchesGEX, 1)
    End Sub

    ''' <summary>
    ''' The old* snapshot is left alone, so Cancel or Restore still returns to the values from
    ''' before the dialog opened.
    ''' </summary>
    Private Sub cmdDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefault.Click

        set_Defaults()
        updateFrameValues()
    End Sub

    ''' <summary>
    ''' Fields are overwritten in order, so when validation fails the earlier fields already hold
    ''' the control values. The dialog stays open, and a later Cancel undoes them. Returns False
    ''' after resetting the offending text box, focusing it and beeping.
    ''' </summary>
    Private Function getFrameSettings() As Boolean

        Dim w As String
        Dim found As Boolean
        Dim mincount As Integer
        Dim countGE As Double

        p_usePathOfCurrentWindow = chkUsePathOfCurrentWindow.CheckState = System.Windows.Forms.CheckState.Checked
        p_rememberDECPaths = chkRememberDECPaths.CheckState = System.Windows.Forms.CheckState.Checked
        p_copySampleCommentsToCollections = chkCopySampleComments.CheckState = System.Windows.Forms.CheckState.Checked
        p_BigFontForCollectionMembers = chkUseBigFont.CheckState = System.Windows.Forms.CheckState.Checked
        p_HideCCTTColumns = chkHideCCTTColumns.CheckState = System.Windows.Forms.CheckState.Checked
        p_ClearReportBeforeTestToward = chkClearReportBeforeTestToward.CheckState = System.Windows.Forms.CheckState.Checked
        p_keepCheckedSeparate = chkKeepCheckedSeparate.CheckState = System.Windows.Forms.CheckState.Checked

        If rdHeavyDetrend.Checked Then
            p_CreaRefDeTrendRequest = treelib.eDETRENDED.eHEAVYDETREND
        ElseIf rdExpDetrend.Checked Then
            p_CreaRefDeTrendRequest = treelib.eDETRENDED.eEXPDETREND
        ElseIf rdPolynomDetrend.Checked Then
            p_CreaRefDeTrendRequest = treelib.eDETRENDED.ePOLYNOMDETREND
        Else
            p_CreaRefDeTrendRequest = treelib.eDETRENDED.eNODETREND
        End If
        p_CreaRefSumByStem = chkSumByStem.CheckState = System.Windows.Forms.CheckState.Checked


        p_CreaRefDisplayLabels = chkDisplayLabels.Checked

        p_DecScale001MM = rdWriteDecUnit_001.Checked
        p_DecMissingAsZero = chkDecMissingAsZero.Checked
        p_noEarlyWoodEither = chkNoEarlyWoodEither.CheckState = System.Windows.Forms.CheckState.Checked

        p_croppedBlockExtension = Trim(txtCroppedBlocksExtension.Text)
        ' Text that fails isDigits, including an empty box, silently becomes 5. A value above 20,
        ' for example "25", sets the box to "20" and fails without changing the field, so the user
        ' must press OK again.
        w = txtMinZeroGroupSeparation.Text
        found = isDigits(w)
        mincount = 5
        If found Then
            mincount = CInt(w)
            If mincount > 20 Then
                txtMinZeroGroupSeparation.Text = "20"
                txtMinZeroGroupSeparation.Focus()
                Beep()
                getFrameSettings = False
                Exit Function
            End If
        End If
        p_minZeroGroupSeparation = mincount


        ' Unlike the field above, bad text is rejected instead of replaced: "abc", "0.5" or "95"
        ' resets the box to "6" and fails, while "7.5" is accepted as 7.5.
        w = txtCountOnlyMatchesGE.Text
        found = isIntOrFloat(w)
        countGE = 6
        If found Then
            countGE = CVal(w)
        End If
        If found = False Or countGE < 1 Or countGE > 90 Then
            txtCountOnlyMatchesGE.Text = "6"
            txtCountOnlyMatchesGE.Focus()
            Beep()
            getFrameSettings = False
            Exit Function
        End If
        p_CountOnlyMatchesGEX = countGE


        getFrameSettings = True
    End Function
    ''' <summary>
    ''' Settings are saved and column widths refreshed only after every control passes validation.
    ''' clickedOK is set before Close so that FormClosing keeps the new values.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If getFrameSettings() Then
            updateParameters()

            mdiDendro.updateCollectionColumnWidths()
            clickedOK = True
            Close()
        End If
    End Sub
	
	''' <summary>
	''' Any close other than a successful OK, including the title-bar button, reverts the fields to
	''' the snapshot.
	''' </summary>
	Private Sub frmMoreSettings_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		
		If clickedOK = False Then
			restore()
		End If
		
	End Sub
	
	''' <summary>
	''' Returns to the values from when the dialog opened, not to the defaults, and keeps the dialog
	''' open.
	''' </summary>
	Private Sub cmdRestore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRestore.Click
		
		restore()
		updateFrameValues()
		
	End Sub
	
    ''' <summary>
    ''' Handles both unit buttons. The missing-as-zero box stays editable only while
    ''' rdWriteDecUnit_01 is checked, but getFrameSettings still reads its state when it is
    ''' disabled.
    ''' </summary>
    Private Sub rdWriteDecUnit_001_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdWriteDecUnit_001.CheckedChanged, rdWriteDecUnit_01.CheckedChanged
        chkDecMissingAsZero.Enabled = rdWriteDecUnit_01.Checked
    End Sub
End Class
