''' <summary>
''' Edits the skeleton-plot and pointer-year settings held in the shared parameters object through a
''' modal dialog. pickupParameters loads stored strings into those fields at startup, and
''' chgSettings snapshots the live values into the old_ fields, fills the controls and shows the
''' dialog. OK validates every textbox, writes the values back and persists them. Any other close
''' path restores the snapshot from FormClosing, so values changed while the dialog is open survive
''' only through OK.
''' </summary>
Public Class frmSkeletonSettings
    ' General template form for setting default values for any group of parameters
    '--- Default values ---
    Private old_skeletonFilterWidth As Integer = 21
    Private old_skeletonNeighboursWidth = 5
    Private old_skeletonCriticalLevelPercentNarrow As Integer = 50
    Private old_skeletonCriticalLevelPercentWide As Integer = 50
    Private old_showSkeletonParameters As Boolean = True
    Private old_PointerYearsRingsPercent As Integer = 75
    Private old_PointerYearsWidthsPercent As Integer = 30
    Private IAmLoaded As Boolean = False  'not loaded
    Private clicked_OK As Boolean = False

    '------------------------------------------------------
    ' Public functions
    '------------------------------------------------------

    Public Sub set_Defaults()
        ' Writes the defaults straight into the live parameters without persisting them. The
        ' numbers match the initialisers of the old_ fields.
        parameters.p_skeletonFilterWidth = 21
        parameters.p_skeletonNeighboursWidth = 5
        parameters.p_skeletonCriticalLevelPercentNarrow = 50
        parameters.p_skeletonCriticalLevelPercentWide = 50
        parameters.p_showSkeletonParameters = True
        parameters.p_PointerYearsRingsPercent = 75
        parameters.p_PointerYearsWidthsPercent = 30
    End Sub
    Public Sub pickupParameters()
        'Picks up all parameters from parameter file, set defaults if missing
        Dim p As String
        ' Any conversion error jumps to the end, so parameters read before the failure keep their
        ' new values and the rest keep whatever they already held.
        On Error GoTo L0
        'default settings if errors occur
        p = parameters.getParameter(parameters.pNameT.eSKELETONFILTERWIDTH)
        If p <> "" AndAlso isDigits(p) Then parameters.p_skeletonFilterWidth = CInt(p)
        p = parameters.getParameter(parameters.pNameT.eSKELETONNEIGHBOURSWIDTH)
        ' A stored value that fails isDigits leaves the field unchanged rather than clearing it.
        If p <> "" AndAlso isDigits(p) Then parameters.p_skeletonNeighboursWidth = CInt(p) 'can be "auto"
        p = parameters.getParameter(parameters.pNameT.eSKELETONCRITICALLEVELPERCENTNARROW)
        If p <> "" AndAlso isDigits(p) Then parameters.p_skeletonCriticalLevelPercentNarrow = CInt(p)
        p = parameters.getParameter(parameters.pNameT.eSKELETONCRITICALLEVELPERCENTWIDE)
        If p <> "" AndAlso isDigits(p) Then parameters.p_skeletonCriticalLevelPercentWide = CInt(p)
        p = parameters.getParameter(parameters.pNameT.eSHOWSKELETONPARAMETERS)
        ' Any non-empty value other than exactly "T" sets the flag to False.
        If p <> "" Then parameters.p_showSkeletonParameters = p = "T"
        p = parameters.getParameter(parameters.pNameT.ePOINTERYEARSRINGSPERCENT)
        If p <> "" AndAlso isDigits(p) Then parameters.p_PointerYearsRingsPercent = CInt(p)
        p = parameters.getParameter(parameters.pNameT.ePOINTERYEARSWIDTHSPERCENT)
        If p <> "" AndAlso isDigits(p) Then parameters.p_PointerYearsWidthsPercent = CInt(p)
L0:
    End Sub
    ''' <summary>
    ''' Each value is saved as text, with the boolean saved as "T" or "F" to match what
    ''' pickupParameters reads back.
    ''' </summary>
    Private Sub updateParameters()
        'Updates all parameters in the global parameter files
        parameters.setParameter(parameters.pNameT.eSKELETONFILTERWIDTH, parameters.p_skeletonFilterWidth.ToString, False)
        parameters.setParameter(parameters.pNameT.eSKELETONNEIGHBOURSWIDTH, parameters.p_skeletonNeighboursWidth.ToString, False)
        parameters.setParameter(parameters.pNameT.eSKELETONCRITICALLEVELPERCENTNARROW, parameters.p_skeletonCriticalLevelPercentNarrow.ToString, False)
        parameters.setParameter(parameters.pNameT.eSKELETONCRITICALLEVELPERCENTWIDE, parameters.p_skeletonCriticalLevelPercentWide.ToString, False)
        parameters.setParameter(parameters.pNameT.eSHOWSKELETONPARAMETERS, IIf(parameters.p_showSkeletonParameters, "T", "F").ToString, False)
        parameters.setParameter(parameters.pNameT.ePOINTERYEARSRINGSPERCENT, parameters.p_PointerYearsRingsPercent.ToString, False)
        ' Only this final call passes True as the third argument, so it is the last of the seven
        ' writes.
        parameters.setParameter(parameters.pNameT.ePOINTERYEARSWIDTHSPERCENT, parameters.p_PointerYearsWidthsPercent.ToString, True)
    End Sub
    ''' <summary>
    ''' The snapshot must be taken before the dialog opens, because FormClosing restores from it on
    ''' any close that is not OK.
    ''' </summary>
    Public Sub chgSettings()
        old_skeletonFilterWidth = parameters.p_skeletonFilterWidth
        old_skeletonNeighboursWidth = parameters.p_skeletonNeighboursWidth
        old_skeletonCriticalLevelPercentNarrow = parameters.p_skeletonCriticalLevelPercentNarrow
        old_skeletonCriticalLevelPercentWide = parameters.p_skeletonCriticalLevelPercentWide
        old_showSkeletonParameters = parameters.p_showSkeletonParameters

        old_PointerYearsRingsPercent = parameters.p_PointerYearsRingsPercent
        old_PointerYearsWidthsPercent = parameters.p_PointerYearsWidthsPercent

        updateFrameValues()
        ' This is reset on every opening so that an OK from an earlier session cannot suppress the
        ' restore this time.
        clicked_OK = False

        ' Blocks until the form closes, so the caller sees the final values (accepted or restored)
        ' when this returns.
        Me.ShowDialog()
    End Sub
    Private Sub updateFrameValues()
        'Updates all controls with reference values
        'presently assums the reference values are already set
        txtSkeletonFilterFrameWidth.Text = parameters.p_skeletonFilterWidth.ToString
        txtSkeletonNeighboursFrameWidth.Text = parameters.p_skeletonNeighboursWidth.ToString
        txtSkeletonCriticalLevelPercentNarrow.Text = parameters.p_skeletonCriticalLevelPercentNarrow.ToString
        txtSkeletonCriticalLevelPercentWide.Text = parameters.p_skeletonCriticalLevelPercentWide
        chkShowSkeletonParameters.CheckState = IIf(parameters.p_showSkeletonParameters, CheckState.Checked, CheckState.Unchecked)
        txtOfTheRings.Text = parameters.p_PointerYearsRingsPercent.ToString
        txtWereAtLeast.Text = parameters.p_PointerYearsWidthsPercent
    End Sub
    ''' <summary>
    ''' The locals start from the current values, and the six textboxes are checked in order. The
    ''' first failure exits with the default False before any global is written, so a partly valid
    ''' form changes nothing. Accepted ranges are filter 0–500, neighbours 3–25, narrow 10–200, wide
    ''' 10–300, rings 10–100 and widths 5–100.
    ''' </summary>
    Private Function getFrameSettings() As Boolean
        'Checks before applying
        Dim skeletonFilterWidth As Integer = parameters.p_skeletonFilterWidth
        Dim skeletonNeighboursWidth As Integer = parameters.p_skeletonNeighboursWidth
        Dim skeletonCriticalLevelPercentNarrow As Integer = parameters.p_skeletonCriticalLevelPercentNarrow
        Dim skeletonCriticalLevelPercentWide As Integer = parameters.p_skeletonCriticalLevelPercentWide
        Dim v1 As Integer = parameters.p_PointerYearsRingsPercent
        Dim v2 As Integer = parameters.p_PointerYearsWidthsPercent

        If checkForIntegerInTextbox(txtSkeletonFilterFrameWidth, skeletonFilterWidth, 0, 500, True, True) Then
            ' A filter width of 1 passes the range check but is refused here. The box is set to 10
            ' and a beep sounds. The function then returns False, so the user must press OK again
            ' to accept the substituted value.
            If skeletonFilterWidth = 1 Then
                txtSkeletonFilterFrameWidth.Text = "10"
                BeepNow()
                Exit Function
            End If
        Else
            Exit Function
        End If

        If checkForIntegerInTextbox(txtSkeletonNeighboursFrameWidth, skeletonNeighboursWidth, 3, 25, True, True) Then
        Else
            Exit Function
        End If

        If checkForIntegerInTextbox(txtSkeletonCriticalLevelPercentNarrow, skeletonCriticalLevelPercentNarrow, 10, 200, False, False) Then
        Else
            Exit Function
        End If

        If checkForIntegerInTextbox(txtSkeletonCriticalLevelPercentWide, skeletonCriticalLevelPercentWide, 10, 300, False, False) Then
        Else
            Exit Function
        End If

        If checkForIntegerInTextbox(txtOfTheRings, v1, 10, 100, False, False) Then
        Else
            Exit Function
        End If

        If checkForIntegerInTextbox(txtWereAtLeast, v2, 5, 100, False, False) Then
        Else
            Exit Function
        End If

        'Here if all characters in textboxes are acceptable
        parameters.p_skeletonFilterWidth = skeletonFilterWidth
        parameters.p_skeletonNeighboursWidth = skeletonNeighboursWidth
        parameters.p_skeletonCriticalLevelPercentNarrow = skeletonCriticalLevelPercentNarrow
        parameters.p_skeletonCriticalLevelPercentWide = skeletonCriticalLevelPercentWide
        parameters.p_showSkeletonParameters = chkShowSkeletonParameters.Checked

        parameters.p_PointerYearsRingsPercent = v1
        parameters.p_PointerYearsWidthsPercent = v2


        ' Reached only when all six checks pass and every global has been updated.
        getFrameSettings = True
    End Function

    ''' <summary>
    ''' The defaults go into the live parameters at once, but the controls are reread on OK. If the
    ''' dialog is cancelled, FormClosing puts back the snapshot, so the defaults are discarded.
    ''' </summary>
    Private Sub btnDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        set_Defaults()
        updateFrameValues()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Puts back the values captured by chgSettings. The IAmLoaded guard skips this when the form
    ''' is not between Load and FormClosed.
    ''' </summary>
    Private Sub quickCloseDown()
        'Restore default values
        If Me.IAmLoaded Then
            parameters.p_skeletonFilterWidth = old_skeletonFilterWidth
            parameters.p_skeletonNeighboursWidth = old_skeletonNeighboursWidth
            parameters.p_skeletonCriticalLevelPercentNarrow = old_skeletonCriticalLevelPercentNarrow
            parameters.p_skeletonCriticalLevelPercentWide = old_skeletonCriticalLevelPercentWide
            parameters.p_showSkeletonParameters = old_showSkeletonParameters

            parameters.p_PointerYearsRingsPercent = old_PointerYearsRingsPercent
            parameters.p_PointerYearsWidthsPercent = old_PointerYearsWidthsPercent
        End If
    End Sub
    ''' <summary>
    ''' If validation fails, the dialog stays open with the offending box unchanged or corrected.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If getFrameSettings() Then
            ' Must be set before Close, because Close raises FormClosing, which would otherwise
            ' restore the snapshot over the accepted values.
            clicked_OK = True
            updateParameters()
            Me.Close()
        End If
    End Sub

    Private Sub frmSkeletonSettings_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        IAmLoaded = False
    End Sub

    ''' <summary>
    ''' Runs for Cancel, the title-bar close button and any other close, so all of these undo edits
    ''' unless OK succeeded.
    ''' </summary>
    Private Sub frmSkeletonSettings_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not clicked_OK Then quickCloseDown()
    End Sub

    Private Sub frmSkeletonSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Marks the form as shown, which allows quickCloseDown to restore values when this session
        ' ends.
        IAmLoaded = True
    End Sub
End Class
