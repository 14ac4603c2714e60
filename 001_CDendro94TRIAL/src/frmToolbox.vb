' Runs the dialog for choosing and tuning the ring-width transformation algorithm, and reads and
' writes its settings as stored parameters. chgToolboxData copies the shared toolboxData into the
' private working copy myToolboxData, shows the form modally, and then refreshes the global
' selector. Preset buttons and Validating handlers change only the working copy; updFields pushes
' it back into the controls. On OK, readAndAcceptSettings checks the combination,
' copyToActualSettings writes it into toolboxData, and applySettings saves it as the ALGORITHM,
' DOAPPLYELOG and ALGORITHMNAMESAVED parameters. pickupParameters reads those same parameters back
' into toolboxData through takeAlgParameters and LogOfText.
Option Strict Off
Option Explicit On
Friend Class frmToolbox
	Inherits System.Windows.Forms.Form

	' ------------------------------------------------------------------
	' ------------------- VARIABLES local to this module
	' ------------------------------------------------------------------
    Dim myToolboxData As New toolboxDataT
    ''' <summary>
    ''' Holds the edited settings while the dialog is open; toolboxData changes only when
    ''' copyToActualSettings runs on OK.
    ''' </summary>
    Dim _selectorDisplaySettings As String
	''' <summary>
	''' Set only by doCancel, just before the form closes without applying anything.
	''' </summary>
	Dim cancelled As Boolean
	''' <summary>
	''' True when a field that changes the computed result differs from toolboxData; names and
	''' display scale do not count.
	''' </summary>
	Dim bigChange As Boolean

    ' -------------------------------------------------------------------
    ' ---------- Return description of current toolboxDataT
    ' --------------------------------------------------------------------

    Public Function algorithmDescript(ByRef toolbox As toolboxDataT) As String

        ' The log part is kept apart so it can be placed after the T/F flag and before the
        ' dividend length. Example for the Baillie/Pilcher preset: "Baillie/Pilcher
        ' (5,-2,T,eLog,1)".
        Dim descrT As String = ""
        With toolbox
            algorithmDescript = .algorithmName & " (" & CType(.divisorFrameLng, String) _
                                     & "," & CType(.divFrameOffset, String) & CType(IIf(.withMe, ",T", ",F"), String)
            Select Case .applyELog
                ' Without a log the description gets no extra part.
                Case pLogarithmType.NO_LOG
                    descrT = ""
                Case pLogarithmType.NORMAL_LOG
                    descrT = ",eLog"
                Case pLogarithmType.BESANCON_LOG
                    descrT = ",BesanconLog"
            End Select

        End With
        algorithmDescript = algorithmDescript & descrT & "," & toolbox.dividendFrameLng.ToString & ")"

    End Function

    Private Sub setShowDisplayScale()
        ' The display scale controls are shown only when a logarithm is selected.
        lblDisplayScale.Visible = Not rdNoLog.Checked
        txtDisplayScale.Visible = Not rdNoLog.Checked
    End Sub
    ' ------------------
    ' ---- Selection from buttons
    ' -------------------

    Private Sub setPropLast2()
        ' Every field except definedAtTime is set, so this preset fully replaces whatever was
        ' chosen before.
        With myToolboxData
            .dividendFrameLng = 1 : .cutoffPeaksLevel = 0# : .divisorFrameLng = 2 : .divFrameOffset = 0
            .withMe = True : .applyELog = pLogarithmType.NO_LOG : .algorithmName = "Proportion of last two years growth"
            .shortName = "P2Yrs" : .displayScale = 1.0# : .besanconExceptions = False
        End With
    End Sub

    Private Sub setPropLast2LIMITED()
        ' The base preset is applied first; only the name, short name and peak cutoff 2.6 differ.
        Call setPropLast2()
        With myToolboxData
            .algorithmName = "Prop. of last two years growth LIMITED"
            .shortName = "P2YrsL"
            .cutoffPeaksLevel = 2.6#
        End With
    End Sub

    Private Sub cmdNoTransform_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNoTransform.Click
        With myToolboxData
            ' The dividend length and peak cutoff are not assigned here, so they keep their
            ' earlier values.
            .divisorFrameLng = 0 : .divFrameOffset = 0
            .withMe = False : .applyELog = pLogarithmType.NO_LOG : .algorithmName = "No transformation"
            .shortName = "NoTrans" : .displayScale = 1.0# : .besanconExceptions = False
        End With
        ' Each preset refreshes the controls so the form shows the working copy; nothing is
        ' applied until OK.
        Call updFields()
    End Sub

    Private Sub cmdPropLast2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPropLast2.Click
        Call setPropLast2()
        Call updFields()
    End Sub

    Private Sub cmdPropLast2LIMITED_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPropLast2LIMITED.Click
        Call setPropLast2LIMITED()
        Call updFields()
    End Sub

    Private Sub cmdP2Y3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdP2Y3.Click
        With myToolboxData
            ' A two-year dividend over a three-year divisor, with the peak cutoff at 2.6.
            .dividendFrameLng = 2 : .cutoffPeaksLevel = 2.6 : .divisorFrameLng = 3 : .divFrameOffset = 0
            .withMe = True : .applyELog = pLogarithmType.NO_LOG : .algorithmName = "2LastYears/3LastYearsLIM"
            .shortName = "P2/3YrsLIM" : .displayScale = 1.0# : .besanconExceptions = False
        End With

        Call updFields()
    End Sub

    Private Sub cmdBailliePilcher_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBailliePilcher.Click
        With myToolboxData
            .dividendFrameLng = 1 : .cutoffPeaksLevel = 0#
            ' Five-year divisor with offset -2, the current year included, and a natural log.
            .divisorFrameLng = 5 : .divFrameOffset = -2
            .withMe = True : .applyELog = pLogarithmType.NORMAL_LOG : .algorithmName = "Baillie/Pilcher" : .shortName = ""
            .displayScale = 1.2 : .besanconExceptions = False
        End With
        Call updFields()
    End Sub

    Private Sub cmdHolstein_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHolstein.Click

        With myToolboxData
            .dividendFrameLng = 1 : .cutoffPeaksLevel = 0#
            ' Divisor of one year at offset +1, with the current year excluded from it.
            .divisorFrameLng = 1 : .divFrameOffset = 1
            .withMe = False : .applyELog = pLogarithmType.NORMAL_LOG : .algorithmName = "Hollstein" : .shortName = ""
            .displayScale = 1.8 : .besanconExceptions = False
        End With
        Call updFields()
    End Sub

    Private Sub cmdBesancon_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles cmdBesancon.Click

        With myToolboxData
            .dividendFrameLng = 1 : .cutoffPeaksLevel = 0#
            ' A seven-year divisor at offset -3. The min/max exception flag is allowed here
            ' because readAndAcceptSettings needs a divisor length of at least 5.
            .divisorFrameLng = 7 : .divFrameOffset = -3
            .withMe = False : .applyELog = pLogarithmType.NO_LOG : .algorithmName = "Besancon index E"
            .shortName = "BesIE" : .displayScale = 1.2 : .besanconExceptions = True
        End With

        Call updFields()
    End Sub

    ' -----------------------------------------------------------------
    ' --------- Builds the ALGORITHM= parameter string from the settings
    ' --------- divisorFrameLng, withMe, divFrameOffset, displayScale, besanconExceptions
    ' -----------------------------------------------------------------

    Private Function parameterString() As String
        ' general use only, uses parameters which are global
        Dim localToolboxData As toolboxDataT = toolboxData 'WRONG! points to globar instance!
        ' Words are written in the same order takeAlgParameters reads them back: minimum overlap,
        ' withMe T/F, divisor length, divisor offset, display scale, exception T/F, dividend
        ' length, peak cutoff. applySettings calls this only after copyToActualSettings, so
        ' toolboxData then holds the accepted values.
        With localToolboxData
            parameterString = CStr(p_minOverlap) & _
                CStr(IIf(.withMe, " T ", " F ")) & CStr(.divisorFrameLng) & " " & CStr(.divFrameOffset) & " " & CRound(.displayScale, 1) & " " & CStr(IIf(.besanconExceptions, " T", " F")) & " " & _
                CStr(.dividendFrameLng) & " " & CRound(.cutoffPeaksLevel, 1)
        End With
    End Function

    ' -------------
    ' -------------

    Private Function displayScaleWasSetWithinLimits(ByRef dScale As Single) As Boolean
        ' Clamps the scale into 0.5..3.0 in place and reports whether clamping changed it. For
        ' example, 3.4 becomes 3.0 and returns True, while 1.2 stays and returns False.
        Dim dScaleSetTo As Single
        dScaleSetTo = dScale
        dScale = Math.Min(dScale, 3.0!)
        dScale = Math.Max(dScale, 0.5#)
        displayScaleWasSetWithinLimits = dScale <> dScaleSetTo
    End Function
    Private Function takeAlgParameters(ByRef s As String) As Boolean

        ' in control file, they are recorded: ALGORITHM= "nomin #withMe #  #  #,DataExceptions ,dataonly  peaks",
        ' inputs : withme frameLng frameOffset displayRingsScale -

        On Error GoTo L1

        ' getword advances i, so each call takes the next word of s.
        Dim i As Integer = 1
        Dim s2 As String
        Dim w As String
        Dim minimumOverlap As Integer

        ' The first word is the minimum overlap, which is read and then discarded.
        s2 = getword(s, i)
        With toolboxData

            w = getword(s, i)
            .withMe = (w = "T")

            ' A non-numeric word keeps the previous divisor length. Only 0 to 20 is accepted,
            ' as in the text box.
            s2 = getword(s, i)
            If isDigits(s2) Then
                .divisorFrameLng = CInt(s2)
            End If
            ' A length outside 0..20 sends control to the default block and makes the result
            ' False.
            If .divisorFrameLng > 20 Or .divisorFrameLng < 0 Then GoTo L1

            s2 = getword(s, i)
            If isInteger(s2, minimumOverlap) Then
                .divFrameOffset = CInt(s2)
            End If

            ' The offset must stay within -9..9, the same range the offset text box enforces.
            If .divFrameOffset > 9 Or .divFrameOffset < -9 Then GoTo L1

            s2 = getword(s, i)
            If isIntOrFloat(s2) Then
                .displayScale = CValSng(s2)
            End If

            ' The Boolean result is ignored; only the clamping into 0.5..3.0 matters here.
            Call displayScaleWasSetWithinLimits(.displayScale)

            s2 = getword(s, i)
            .besanconExceptions = (s2 = "T")

            ' The dividend length falls back to 1 unless the word is a digit from 1 to 5.
            .dividendFrameLng = 1
            s2 = getword(s, i)
            If isDigit(s2) Then
                Dim k As Integer = CInt(s2)
                If k > 0 And k <= 5 Then .dividendFrameLng = CInt(s2)
            End If

            s2 = getword(s, i)
            If isIntOrFloat(s2) Then
                ' A missing or non-numeric cutoff word gives 0.
                .cutoffPeaksLevel = CVal(s2)
            Else
                .cutoffPeaksLevel = 0
            End If
        End With

        takeAlgParameters = True
        Exit Function
' Reached on a range failure or any runtime error. The function keeps its default result False,
' and only four fields are reset; fields parsed before the failure keep their new values.
L1:

        'IF ANYTHING GOES WRONG: DAFAULT SETTING:

        With toolboxData
            .divisorFrameLng = 2
            .withMe = True
            .divFrameOffset = 0
            .besanconExceptions = False
        End With
    End Function
    Sub pickupParameters()
        Dim paramTxt As String
        Dim nrFromWord As Integer
        On Error GoTo L0
        ' An empty parameter leaves toolboxData unchanged. A string that fails to parse is cleared
        ' from the stored parameters.
        paramTxt = getParameter(pNameT.ALGORITHM)
        If paramTxt <> vbNullString Then
            If Not takeAlgParameters(paramTxt) Then
                setParameter(pNameT.ALGORITHM, "", False)
            End If
        End If
        With toolboxData
            paramTxt = getParameter(pNameT.DOAPPLYELOG)
            ' LogOfText maps "T", "F" or "BLOG" back to the log type, and any other text gives no
            ' log.
            If paramTxt <> vbNullString Then .applyELog = LogOfText(paramTxt)
            paramTxt = getParameter(pNameT.ALGORITHMNAMESAVED)
            If paramTxt <> vbNullString Then
                nrFromWord = 1
                ' The saved value is "name;shortName" as written by applySettings. The short name
                ' is the text after the position scanto leaves in nrFromWord.
                .algorithmName = scanto(paramTxt, nrFromWord, ";"c)
                .shortName = Mid(paramTxt, nrFromWord + 1)
            End If
        End With
        ' The loaded settings are passed on to the first global selector. An error jumps past this
        ' call to L0.
        selectorsGlobal(0).importToolboxData(toolboxData)
L0:
    End Sub

    ' -----------------------------------------------------------------
    ' ---------------- CONTROL OF PERFORMING TOOLBOX WINDOW
    ' -----------------------------------------------------------------


    Private Sub frmToolbox_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        cancelled = False

        ' OK and Cancel are placed 15 pixels below GroupBox2, and the form height is fitted to
        ' them.
        Me.cmdOK.Top = GroupBox2.Top + GroupBox2.Height + 15
        Me.cmdCancel.Top = Me.cmdOK.Top
        Me.Height = CInt(Me.cmdCancel.Top + Me.cmdCancel.Height + 40)

        Call updFields()

        ' Centred vertically and placed one third across the main window. Math.Max keeps the
        ' position at 0 or more when the form is larger than the window.
        Me.Top = CInt(Math.Max(((mdiDendro.Height - Me.Height) / 2), 0))
        Me.Left = CInt(Math.Max(((mdiDendro.Width - Me.Width) / 3), 0))


    End Sub

    Private Sub updFields()
        With myToolboxData
            ' Writes one way only, from the working copy to the controls. Text boxes are read back
            ' by their Validating handlers, and the check boxes, radio buttons and names by
            ' readAndAcceptSettings.
            txtDividendFrameLength.Text = .dividendFrameLng.ToString
            txtCutoffPeak.Text = CRound(.cutoffPeaksLevel, 1)
            txtDivisorFrameLength.Text = CStr(.divisorFrameLng)
            txtDivisorFOffset.Text = CStr(.divFrameOffset)
            chkIncludeMeInDiv.Checked = .withMe

            Select Case .applyELog
                Case pLogarithmType.NO_LOG
                    rdNoLog.Checked = True
                Case pLogarithmType.NORMAL_LOG
                    rdNormalLog.Checked = True
                Case pLogarithmType.BESANCON_LOG
                    rdBesanconLog.Checked = True
            End Select

            txtDisplayScale.Text = CRound(.displayScale, 1)
            txtAlgorithmName.Text = .algorithmName
            txtShortname.Text = .shortName
            chkBesanconExceptions.Checked = .besanconExceptions

        End With
    End Sub

    Public Sub chgToolboxData()
        ' The working copy must be loaded before ShowDialog so the form opens on the current
        ' settings. Cancel closes without copyToActualSettings, which leaves toolboxData as it
        ' was.
        Call copyFromActualSettings()
        Me.ShowDialog()
        ' Runs after the modal dialog closes, whether it was confirmed or cancelled.
        selectorDef.updateGlobalTOOLBOXselector()
    End Sub

    Private Sub copyFromActualSettings()
        myToolboxData.copy(toolboxData)
    End Sub

    Public Sub copyToActualSettings()
        On Error GoTo L0

        ' global varaibles, from toolbox: diviserFramLng, dividendFrameLng, withme, displayScale, besanconExeptions

        bigChange = False
        With myToolboxData
            ' The timestamp is set on the working copy before the copy below, so it is carried
            ' into toolboxData along with the settings.
            If .dividendFrameLng <> toolboxData.dividendFrameLng Then bigChange = True
            If .cutoffPeaksLevel <> toolboxData.cutoffPeaksLevel Then bigChange = True
            If .divisorFrameLng <> toolboxData.divisorFrameLng Then bigChange = True
            If .divFrameOffset <> toolboxData.divFrameOffset Then bigChange = True
            If .withMe <> toolboxData.withMe Then bigChange = True
            If .applyELog <> toolboxData.applyELog Then bigChange = True
            If .besanconExceptions <> toolboxData.besanconExceptions Then bigChange = True
            If bigChange Then
                .definedAtTime = Now.ToString
            End If
        End With

        Call toolboxData.copy(myToolboxData)
        Exit Sub
L0:
        ' Any error in the compare or the copy is reported in a message box.
        MsgBox("CDendro error, copyToActualSEttings: " & Err.Description)
    End Sub

    Private Sub txtDisplayScale_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDisplayScale.Validating
        ' Setting Cancel keeps focus in the text box. Out-of-range input is clamped and shown, so
        ' the next attempt to leave the box passes.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim s As String = txtDisplayScale.Text
        Dim a_value As Single
        If aNumber(s) Then
            a_value = CValSng(s)
            Cancel = displayScaleWasSetWithinLimits(a_value)
        Else
            ' Non-numeric text is replaced by 1.0, and focus is held.
            Cancel = True
            a_value = 1.0#
        End If

        If Cancel Then
            txtDisplayScale.Text = CRound(a_value, 1)
        Else
            myToolboxData.displayScale = a_value
        End If
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub txtDivisorFOffset_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDivisorFOffset.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim i As Integer
        Dim s As String = txtDivisorFOffset.Text
        If aNumber(s) Then
            i = CInt(s)
            ' For example, -12 is shown as -9 with a beep, and focus stays until the user leaves
            ' again.
            If i < -9 Then i = -9 : Cancel = True
            If i > 9 Then i = 9 : Cancel = True
        Else
            Cancel = True : i = 0
        End If
        If Cancel Then txtDivisorFOffset.Text = CStr(i) : BeepNow() Else myToolboxData.divFrameOffset = i
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub txtDivisorFrameLength_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDivisorFrameLength.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim i As Integer
        Dim s As String = txtDivisorFrameLength.Text
        ' isDigits rejects signs, so a negative length can't be entered. Text that is not all
        ' digits holds focus without changing the box.
        If isDigits(s) Then
            i = CInt(s)
            If i > 20 Then txtDivisorFrameLength.Text = "20" : BeepNow() : Cancel = True
        Else : Cancel = True
        End If
        If Not Cancel Then myToolboxData.divisorFrameLng = i
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub txtDividendFrameLength_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDividendFrameLength.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim i As Integer
        Dim s As String = txtDividendFrameLength.Text
        If isDigits(s) Then
            i = CInt(s)
            ' Zero passes this check; readAndAcceptSettings later resets a dividend length of 0 to
            ' 1.
            If i > 5 Then txtDividendFrameLength.Text = "5" : BeepNow() : Cancel = True
        Else : Cancel = True
        End If
        If Not Cancel Then myToolboxData.dividendFrameLng = i
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub txtCutoffPeak_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCutoffPeak.KeyDown
        Dim KeyCode As Integer = CInt(e.KeyCode)
        If KeyCode = System.Windows.Forms.Keys.Enter Then
            ' Turning Enter into Tab moves focus, which triggers the Validating handler below.
            System.Windows.Forms.SendKeys.Send("{tab}")
        End If
    End Sub

    Private Sub txtCutoffPeak_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCutoffPeak.Validating
        Dim Cancel As Boolean = e.Cancel
        Dim s As String
        Dim d As Double = 0

        s = txtCutoffPeak.Text
        ' An empty box counts as 0, which is accepted.
        If s = vbNullString Then s = "0"
        If isIntOrFloat(s) Then
            d = CVal(txtCutoffPeak.Text)
            ' Zero is allowed; any other value must lie between 1.0 and 10.0. For example, 0.5
            ' shows "1.0" and 12 shows "10.0", and focus is held each time.
            If d <> 0 Then
                If d < 1.0# Then txtCutoffPeak.Text = "1.0" : Cancel = True
                If d > 10.0# Then txtCutoffPeak.Text = "10.0" : Cancel = True
            End If
        Else
            ' Non-numeric text is replaced by the 2.6 level used by the LIMITED presets.
            txtCutoffPeak.Text = "2.6" : Cancel = True
        End If
        If Not Cancel Then myToolboxData.cutoffPeaksLevel = d
        e.Cancel = Cancel
    End Sub

    Private Function readAndAcceptSettings() As Boolean
        ' Numeric fields are already in the working copy from the Validating handlers; only the
        ' check boxes, radio buttons and names are read here.
        With myToolboxData

            ' get values from window
            .withMe = (chkIncludeMeInDiv.CheckState = System.Windows.Forms.CheckState.Checked)

            If rdNormalLog.Checked Then
                .applyELog = pLogarithmType.NORMAL_LOG
            ElseIf rdBesanconLog.Checked Then
                .applyELog = pLogarithmType.BESANCON_LOG
            Else
                .applyELog = pLogarithmType.NO_LOG
            End If
        
            .algorithmName = CStr(txtAlgorithmName.Text)
            .shortName = CStr(txtShortname.Text)

            ' Check for crazy values
            If .withMe And .divisorFrameLng = 0 Then
                chkIncludeMeInDiv.CheckState = System.Windows.Forms.CheckState.Unchecked : .withMe = False
                MsgBox("You cannot include the current ring width in the divisor, when divisor length is zero.")

            ' And binds tighter than Or, so either condition needs withMe. For example, length 1
            ' with offset 1 fails on offset > 0, and length 2 with offset -3 fails because -3 + 2
            ' < 1.
            ElseIf .withMe And ((.divFrameOffset + .divisorFrameLng) < 1) Or (.withMe And .divFrameOffset > 0) Then
                chkIncludeMeInDiv.CheckState = System.Windows.Forms.CheckState.Unchecked : .withMe = False
                MsgBox("You cannot specify Current year included in divisor, when divisor frame does not cover the current year!")

            ' Any branch that corrects a value leaves the result False, so OK keeps the dialog
            ' open and shows the corrected value for confirmation.
            ElseIf .divisorFrameLng = 1 And .divFrameOffset = 0 Then
                txtDivisorFrameLength.Text = "2" : .divisorFrameLng = 2
                MsgBox("You cannot SET Divisor frame length = 1 and Divisor frame offset = 0!")

            Else
                If .dividendFrameLng < 1 Or .dividendFrameLng > 5 Then
                    txtDividendFrameLength.Text = "1"
                    .dividendFrameLng = 1
                    MsgBox("The dividend frame length is normally 1, but may be set higher for testing")
                End If
                If chkBesanconExceptions.Checked Then
                    ' Exceptions stay allowed only for a divisor of at least 5 years; otherwise
                    ' the result is False and the check box is left as it was.
                    If .divisorFrameLng >= 5 Then
                        .besanconExceptions = True
                    Else
                        MsgBox("Excluding min and max values from the divisor frame only available when frame length is at least 5")
                        GoTo L0
                    End If
                Else
                    .besanconExceptions = False
                End If
                readAndAcceptSettings = True
            End If
L0:
        End With

    End Function

    ''' <summary>
    ''' Produces the DOAPPLYELOG text that LogOfText reads back. "F", "T" and "BLOG" round-trip.
    ''' </summary>
    Private Function textOfLogType(ByVal logtype As pLogarithmType) As String
        Select Case logtype
            Case pLogarithmType.NO_LOG
                Return "F"
            Case pLogarithmType.NORMAL_LOG
                Return "T"
            Case pLogarithmType.BESANCON_LOG
                Return "BLOG"
            Case Else
                Return "F"
        End Select
    End Function
    Private Function LogOfText(ByVal s As String) As pLogarithmType
        If s = "T" Then Return pLogarithmType.NORMAL_LOG
        If s = "F" Then Return pLogarithmType.NO_LOG
        If s = "BLOG" Then Return pLogarithmType.BESANCON_LOG

        Return pLogarithmType.NO_LOG
    End Function
    Private Function applySettings() As Boolean

        ' Validation must succeed before toolboxData is touched. A False result leaves both
        ' toolboxData and the stored parameters unchanged.
        If Not readAndAcceptSettings() Then Exit Function

        Call copyToActualSettings()

        ' parameterString is built from toolboxData, so this call must come after
        ' copyToActualSettings.
        setParameter(pNameT.ALGORITHM, parameterString(), False)

        setParameter(pNameT.DOAPPLYELOG, textOfLogType(toolboxData.applyELog), False)
        ' Only this last setParameter call passes True.
        setParameter(pNameT.ALGORITHMNAMESAVED, toolboxData.algorithmName & ";" & toolboxData.shortName, True)

        applySettings = True
    End Function


    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' The dialog stays open when the settings are corrected or rejected.
        If Not applySettings() Then Exit Sub
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        doCancel()

    End Sub

    Private Sub doCancel()
        ' Closes without applying, so toolboxData keeps the values it had before the dialog
        ' opened.
        cancelled = True
        Me.Close()
    End Sub

    Public Sub setToolTips(ByVal toolTipTxt As String)

        ' The same text is set on both cutoff labels and the cutoff text box.
        Me.ToolTip1.SetToolTip(Me.lblCutoffPeak1, toolTipTxt)
        Me.ToolTip1.SetToolTip(Me.lblCutoffPeak2, toolTipTxt)
        Me.ToolTip1.SetToolTip(Me.txtCutoffPeak, toolTipTxt)

    End Sub

End Class
