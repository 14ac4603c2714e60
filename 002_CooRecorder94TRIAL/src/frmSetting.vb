' A modal settings dialog that edits the program's global p_ parameters and keeps them live while
' it is open. On load it copies each global into an old* field, fills the controls from the
' globals and centres itself. exportSettings writes every control back to the globals; the OK and
' standard-settings buttons call it, and the show-all checkbox writes its own value at once. OK
' validates the path width, exports, saves and sets okPressed. FormClosing restores the snapshot
' on any other close. Option Strict Off allows the implicit String and Double conversions used in
' several assignments below.
Option Strict Off
Option Explicit On
Friend Class frmSetting
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The old* fields hold each global as it was when the form loaded, so that Cancel or a
    ''' title-bar close can put it back.
    ''' </summary>
    Dim oldDecimals As Integer
    Dim oldAutoModePathWidth As Integer
    Dim oldMinPixelsEarlyWood As Integer
    Dim oldFontsInPosFiles As Boolean
    Dim oldRemindOfDistToPith As Boolean
    Dim oldPopCommentsBox As Boolean
    Dim oldAutomaticImageAndCurveScrolling As Boolean
    Dim oldLateWoodShrink As Single
    Dim oldHollsteinMode As Boolean
    Dim oldNoRingsAtNodes As Boolean
    Dim oldDendroSortEnabled As Boolean
    Dim oldShowAllFeatures As Boolean
    ''' <summary>
    ''' Set only by btnOK just before Close; FormClosing reads it to choose between keeping and
    ''' restoring, then clears it for the next showing.
    ''' </summary>
    Dim okPressed As Boolean


    ''' <summary>
    ''' Stays False while Load fills the controls, so txtMinEarlyWood_TextChanged ignores those
    ''' changes. Nothing resets it, so it stays True after the first load.
    ''' </summary>
    Dim IAmLoaded As Boolean

#Region "Auto action when form is activated etc"
    Private Sub cmdTest_Click()
        exportSettings()
    End Sub
    Private Sub cmdShrinkReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShrinkReset.Click
        ' A track bar value of 100 becomes a factor of 1.0 in exportSettings. Only the control
        ' changes here; the global changes on the next export.
        tbLateWoodShrink.Value = 100
    End Sub
    ''' <summary>
    ''' Runs on every close path, including OK, Cancel and the window's close box. Settings may
    ''' already have been pushed live by exportSettings or the show-all checkbox, so a non-OK close
    ''' restores them and refreshes the main form.
    ''' </summary>
    Private Sub frmSetting_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not okPressed Then
            restoreOldSettings()
            frmMain.setupForUndocumentedFeatures()
            frmMain.repaint()
        End If
        okPressed = False
        ' The main form's menus are re-enabled whatever the outcome of the dialog.
        frmMain.enableMenues(frmImgDisplay.enableMenusStatus.NONE)
    End Sub


    ''' <summary>
    ''' The snapshot must be taken before any control pushes values into the globals. Setting
    ''' chkShowAllFeatures can raise CheckedChanged, which writes p_showAllFeatures and updates both
    ''' forms.
    ''' </summary>
    Private Sub frmSetting_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        CopyOldSettings()
        displayStatus()
        ' Places the form one third of the way down the primary screen, for example (1080 - 480) /
        ' 3 = 200. The Double result is converted implicitly to Integer.
        Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Height) / 3
        Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Width) / 2
        chkShowAllFeatures.Checked = p_showAllFeatures
        setupForUndocumentedFeatures()
        setAutoInfo()
        IAmLoaded = True
    End Sub
 
    ''' <summary>
    ''' Every global that the dialog can change needs an entry here and in restoreOldSettings; one
    ''' left out would survive a Cancel.
    ''' </summary>
    Private Sub CopyOldSettings()
        oldDecimals = p_decimals
        oldAutoModePathWidth = p_autoModePathWidth
        oldMinPixelsEarlyWood = p_minPixelsEarlyWood
        oldFontsInPosFiles = p_fontsInPosFiles
        oldRemindOfDistToPith = p_remindOfDistToPith
        oldHollsteinMode = p_enableFindPointsInHollsteinDiagrams
        oldNoRingsAtNodes = p_noRingsAtNodes
        oldDendroSortEnabled = p_dendroSortEnabled
        oldPopCommentsBox = p_PopCommentsBox
        oldAutomaticImageAndCurveScrolling = p_AutomaticImageAndCurveScrolling
        oldLateWoodShrink = p_LateWoodShrink
        oldShowAllFeatures = p_showAllFeatures
    End Sub
    Private Sub restoreOldSettings()
        p_decimals = oldDecimals
        p_autoModePathWidth = oldAutoModePathWidth
        p_minPixelsEarlyWood = oldMinPixelsEarlyWood
        p_fontsInPosFiles = oldFontsInPosFiles
        p_remindOfDistToPith = oldRemindOfDistToPith
        p_enableFindPointsInHollsteinDiagrams = oldHollsteinMode
        p_noRingsAtNodes = oldNoRingsAtNodes
        p_dendroSortEnabled = oldDendroSortEnabled
        p_PopCommentsBox = oldPopCommentsBox
        p_AutomaticImageAndCurveScrolling = oldAutomaticImageAndCurveScrolling
        p_LateWoodShrink = oldLateWoodShrink
        p_showAllFeatures = oldShowAllFeatures
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the form closes. By then the globals hold either the accepted values
    ''' or the restored snapshot.
    ''' </summary>
    Public Sub doSettings()
        Me.ShowDialog()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' On Error GoTo L0
        If pathWidthError() = False Then
            ' pathWidthError has just confirmed that the text holds digits only, so the implicit
            ' String-to-Integer conversion has numeric input.
            p_autoModePathWidth = txtAutoModePathWidth.Text

            exportSettings()
            ' saveParam runs after exportSettings, so it sees the new values.
            saveParam("")
            ' okPressed must be set before Close, because Close raises FormClosing, which reads
            ' the flag.
            okPressed = True
            Me.Close()
        End If
L0:
    End Sub
    ''' <summary>
    ''' Returns True when the text is not all digits, fails isInteger, or leaves ModePathWidth below
    ''' 40. On failure it puts "40" in the box and shows a message. The pink colour is visible only
    ''' while the modal message box is open, because the colour is reset afterwards.
    ''' </summary>
    Private Function pathWidthError() As Boolean
        ' A Static initializer runs only on the first call, so the box's original colour is
        ' captured before it is ever turned pink.
        Static okColor As Color = txtAutoModePathWidth.BackColor
        Dim err1 As Integer
        Dim ModePathWidth As Integer = 40
        Dim errors As Boolean = False
        If isDigits(txtAutoModePathWidth.Text) AndAlso isInteger(txtAutoModePathWidth.Text, ModePathWidth) Then
            err1 = 0
        Else
            err1 = 1
        End If
        errors = (err1 <> 0) OrElse (ModePathWidth < 40)
        If errors = True Then
            With txtAutoModePathWidth
                .Text = CStr(40)
                .BackColor = Color.LightPink
            End With
            MsgBox("The Auto mode path width should be at least 40 pixels")
        End If
        txtAutoModePathWidth.BackColor = okColor
        Return errors
    End Function
    ''' <summary>
    ''' Close still raises FormClosing with okPressed False, so the snapshot is restored a second
    ''' time with the same values.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' On Error GoTo L0
        restoreOldSettings()
        Me.Close()
L0:
    End Sub

    ''' <summary>
    ''' Copies every control into its global and repaints the main form, so changes show before OK.
    ''' CShort and CInt throw on non-numeric text; the Validating handlers keep these boxes numeric.
    ''' </summary>
    Private Sub exportSettings()
        p_decimals = CShort(txtDecimal.Text)
        p_autoModePathWidth = CInt(txtAutoModePathWidth.Text)

        p_minPixelsEarlyWood = CInt(txtMinEarlyWood.Text)
        p_fontsInPosFiles = chkFontsInPosFiles.CheckState = System.Windows.Forms.CheckState.Checked
        p_remindOfDistToPith = chkRemindOfDistToPith.Checked
        p_enableFindPointsInHollsteinDiagrams = chkEnableHollstein.Checked
        p_noRingsAtNodes = chkNoRingsAtNodes.Checked
        ' The checkbox state is copied as it is into p_dendroSortEnabled.
        p_dendroSortEnabled = chkDisableSort.Checked

        p_PopCommentsBox = chkPopCommentsBox.Checked
        p_AutomaticImageAndCurveScrolling = chkAutomaticImageAndCurveScrolling.Checked
        ' Track bar percent to factor: 70 becomes 0.7.
        p_LateWoodShrink = tbLateWoodShrink.Value / 100
        p_showAllFeatures = chkShowAllFeatures.Checked
        frmMain.repaint()
    End Sub

    ''' <summary>
    ''' Resets only the controls that setStdStatus touches and exports them live. The fonts, pith,
    ''' nodes, sort and comments checkboxes keep their current state. Unchecking show-all then
    ''' updates both forms through CheckedChanged.
    ''' </summary>
    Private Sub cmdStdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStdSet.Click
        setStdStatus()
        exportSettings()
        chkShowAllFeatures.Checked = False
    End Sub
    Private Sub displayStatus()
        ' On Error GoTo L0
        txtDecimal.Text = CStr(p_decimals)
        txtAutoModePathWidth.Text = CStr(p_autoModePathWidth)
        txtMinEarlyWood.Text = CStr(p_minPixelsEarlyWood)
        ' showDpiInfo reads txtMinEarlyWood, so this call has to come after that box is filled.
        showDpiInfo()
        chkFontsInPosFiles.Checked = p_fontsInPosFiles
        chkRemindOfDistToPith.Checked = p_remindOfDistToPith
        chkEnableHollstein.Checked = p_enableFindPointsInHollsteinDiagrams
        chkNoRingsAtNodes.Checked = p_noRingsAtNodes
        chkDisableSort.Checked = p_dendroSortEnabled
        chkPopCommentsBox.Checked = p_PopCommentsBox
        chkAutomaticImageAndCurveScrolling.Checked = p_AutomaticImageAndCurveScrolling
        ' The reverse of exportSettings: 0.7 becomes 70. A track bar raises an exception if the
        ' value is outside its Minimum and Maximum.
        tbLateWoodShrink.Value = 100 * p_LateWoodShrink
        ' ValueChanged does not fire when the value is already the same, so the label is refreshed
        ' explicitly here.
        tbLateWoodShrink_ValueChanged()
L0:
    End Sub
    Private Sub setStdStatus()
        txtDecimal.Text = "3"
        txtAutoModePathWidth.Text = "40"
        txtMinEarlyWood.Text = "4"
        tbLateWoodShrink.Value = 100
        chkEnableHollstein.Checked = False
        chkAutomaticImageAndCurveScrolling.Checked = True
    End Sub

    Private Sub tbLateWoodShrink_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbLateWoodShrink.ValueChanged
        tbLateWoodShrink_ValueChanged()
    End Sub
    Private Sub tbLateWoodShrink_ValueChanged()
        Dim s As Integer
        s = tbLateWoodShrink.Value
        lblShrink.Text = "Shrink (or expand) the width of latewood (" & CStr(s) & "):"
    End Sub
    ''' <summary>
    ''' Converts the minimum earlywood width from pixels to millimetres as pixels * 25.4 / dpi. It
    ''' uses the image's dpivalue when an image is loaded and 1200 otherwise. For example, 4 pixels
    ''' at 1200 dpi gives 0.0847, shown through CRound(mm, 2).
    ''' </summary>
    Private Sub showDpiInfo()
        ' On Error GoTo L0
        Dim mm As Single, lng As Integer
        Dim minEarlyWoodText As String = txtMinEarlyWood.Text

        If isDigits(minEarlyWoodText) Then
            lng = CInt(txtMinEarlyWood.Text)
            If imageLoaded Then
                mm = lng * 25.4 / dpivalue
                lblDpiInfo.Text = "(" & lng & " pixels at " & dpivalue & " dpi => " & CRound(mm, 2) & " mm)"
            Else
                mm = lng * 25.4 / 1200
                lblDpiInfo.Text = "(" & lng & " pixels at 1200 dpi => " & CRound(mm, 2) & " mm)"
            End If
            Exit Sub
        End If
L0:

        ' Reached only when the text is not all digits; this fixed text does not reflect the box's
        ' content.
        lblDpiInfo.Text = "(4 pixels at 2400 dpi => 0.04 mm)"
    End Sub
    ''' <summary>
    ''' Enter moves focus to the next control. The matching KeyPress handler swallows the
    ''' carriage-return character so that it is not processed as typed input.
    ''' </summary>
    Private Sub txtDecimal_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtDecimal.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyValue()
        If KeyCode = CInt(System.Windows.Forms.Keys.Return) Then
            SendKeys.Send("{tab}")
        End If
    End Sub
    Private Sub txtDecimal_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtDecimal.KeyPress
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            eventArgs.KeyChar = Chr(0)
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub txtAutoModePathwidth_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtAutoModePathWidth.KeyPress
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            eventArgs.KeyChar = Chr(0)
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub txtAutoModePathWidth_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtAutoModePathWidth.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyValue()
        If KeyCode = CInt(System.Windows.Forms.Keys.Return) Then
            ' The path width box moves on with Enter only when its value is valid.
            If pathWidthError() = False Then SendKeys.Send("{tab}")
        End If
    End Sub

    Private Sub txtMinEarlyWood_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMinEarlyWood.TextChanged
        If Not IAmLoaded Then Exit Sub
        showDpiInfo()
    End Sub
    Private Sub txtMinEarlyWood_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtMinEarlyWood.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyValue()
        If KeyCode = CInt(System.Windows.Forms.Keys.Return) Then
            SendKeys.Send("{tab}")
        End If
    End Sub
    Private Sub txtMinEarlyWood_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMinEarlyWood.KeyPress
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            eventArgs.KeyChar = Chr(0)
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Digit text up to 100 is accepted and the mm label is refreshed. Larger digit values become
    ''' "99" and any other text becomes "4". In both of those cases the handler beeps and Cancel
    ''' keeps focus in the box. For example, "150" becomes "99", while "100" passes.
    ''' </summary>
    Private Sub txtMinEarlyWood_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMinEarlyWood.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim NewPix As String

        NewPix = "4"
        Dim aux As String = txtMinEarlyWood.Text
        If isDigits(aux) Then
            If Val(aux) > 100 Then
                NewPix = "99"
            Else
                showDpiInfo()
                GoTo L0
            End If
        End If
        txtMinEarlyWood.Text = NewPix
        Beep()
        Cancel = True
L0:
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Digit text from 0 to 5 passes. A value above 5 becomes "5"; text that is not all digits
    ''' becomes "0", because newDecimals keeps its default value. A replacement also beeps and keeps
    ''' focus in the box.
    ''' </summary>
    Private Sub txtDecimal_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDecimal.Validating
        Dim newDecimals As Integer
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim d As Integer
        Dim decimalText As String = txtDecimal.Text
        If isDigits(decimalText) Then

            d = CInt(txtDecimal.Text)
            If d > 5 Then
                newDecimals = 5
                Cancel = True
            ElseIf d < 0 Then
                newDecimals = 0
                Cancel = True
            End If
        Else
            Cancel = True
        End If
        If Cancel = True Then
            txtDecimal.Text = newDecimals.ToString()
            Beep()
        End If
        eventArgs.Cancel = Cancel
    End Sub
#End Region
#Region "Info about Auto mode detection parameters"
    ''' <summary>
    ''' Fills the two read-only help boxes that describe the auto-mode parameters.
    ''' </summary>
    Private Sub setAutoInfo()
        Const info1 As String = "Lowest width of earlywood influences the detection of the next yearly ring border when searching for ring borders from outside and in towards the centre of the stem." & vbCrLf & vbCrLf & "With a very low value there is a risk that irregularities in the woodmake the program think that there is an extra ring border in the transition area between earlywood and latewood of the same growth season." & vbCrLf & "On the other hand a too high value may result in a missed ring border or the next ring border point being set not at the border but somewhere in the middle of the latewood area."
        txtAutoPlaceInfo1.Text = info1

        Const info2 As String = "The borders between a pine trees earlywood and latewood of the same growth season are usually quite distinct.This makes it easy to define what is earlywood and what is latewood." & vbCrLf & vbCrLf & "It is more difficult to define those borders for a spruce (PCAB) where the earlywood gradually changes into latewood." & vbCrLf & "Default value is 100. If you think that the latewood rings are too wide, you may lower that value to e.g. 70." & vbCrLf & "You have to experiment to see how that value influences the automatic border detection mechanim."
        txtAutoPlaceInfo2.Text = info2


    End Sub
#End Region
#Region "Menu and form adjustments for undocumented features"
    ''' <summary>
    ''' Applies at once, both to the global and to both forms. A Cancel undoes it through the
    ''' snapshot.
    ''' </summary>
    Private Sub chkShowAllFeatures_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAllFeatures.CheckedChanged
        p_showAllFeatures = chkShowAllFeatures.Checked
        frmMain.setupForUndocumentedFeatures()
        setupForUndocumentedFeatures()
    End Sub

    ''' <summary>
    ''' Public so other code can call it; it only shows or hides the Hollstein group to match
    ''' p_showAllFeatures.
    ''' </summary>
    Public Sub setupForUndocumentedFeatures()
        grpBoxHollstein.Visible = p_showAllFeatures
    End Sub
    ''' <summary>
    ''' Shows the full parameter file path from fullParamFilename and copies it to the clipboard if
    ''' the user answers Yes.
    ''' </summary>
    Private Sub btnShowParamFilename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowParamFilename.Click
        Dim paramFilename As String
        Dim msg As String, ans As MsgBoxResult
        Const title As String = "Parameter file name:"

        paramFilename = fullParamFilename()

        msg = "Parameter file name:" & vbCrLf & paramFilename & vbCrLf & vbCrLf & "Copy parameter file name to clipboard?"
        ans = MsgBox(msg, MsgBoxStyle.YesNo, title)
        If ans = MsgBoxResult.Yes Then
            My.Computer.Clipboard.SetText(paramFilename)
            MsgBox("Ok! Parameter file name stored on clipboard!")
        End If

    End Sub
#End Region
    Private Sub frmSetting_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        doResize()
    End Sub
    Private Sub doResize()
    End Sub

End Class
