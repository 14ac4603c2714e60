' Hosts a small calculator window that links three numbers (an overlap count, a correlation
' coefficient and a t-value) and derives whichever one is missing from the other two. Enter in any
' box, or one of the three update buttons, calls newCalculate, which reads and checks all three
' boxes through overlapOK, ccOK and TTestOK, then writes the result or marks the first bad input
' in pink. The shared lastLeftPos and lastTopPos keep the window position between openings, and
' the moving flag stops LocationChanged from saving moves the code makes itself.
Option Strict On

Public Class frmTTestCalc
#Region "Variables and Objects"

    ''' <summary>
    ''' Chooses which of the three values newCalculate derives; eNOCALC lets it pick one from which
    ''' boxes are empty.
    ''' </summary>
    Private Enum calc
        eNOCALC = 0
        eTTCALC = 1
        eCCCALC = 2
        eOVERLAPCALC = 3
    End Enum

    ''' <summary>
    ''' Shared, so the position outlives each form instance; the default puts the window three
    ''' quarters of the way across the main window's width.
    ''' </summary>
    Public Shared lastLeftPos As Integer = CInt(3 * (mdiDendro.Width) / 4)
    Public Shared lastTopPos As Integer = 150

    ''' <summary>
    ''' Left as the empty Color until the first Load copies txtOverlap's own back colour, which
    ''' newCalculate uses to clear the pink marks.
    ''' </summary>
    Private txtBackColor As New Color
    Private IAmLoaded As Boolean = False
    Private moving As Boolean = False

#End Region

#Region "Declared Subs and Functions"

    Private Sub newCalculate(ByVal toCalc As calc)

        txtCorrCoef.BackColor = txtBackColor
        txtOverlap.BackColor = txtBackColor
        txtTTest.BackColor = txtBackColor

        Dim overlap As Integer = 0
        Dim ccNum As Single = 0.0!
        Dim TTest As Single = 0.0!

        Dim OKOverlap As Boolean, OKCorrCoef As Boolean, OKTTest As Boolean

        ' Static, so it survives between calls; when all three boxes are filled and Enter is
        ' pressed, the value derived last time is derived again.
        Static lastCalc As calc = calc.eNOCALC

        OKOverlap = overlapOK(overlap)
        OKCorrCoef = ccOK(ccNum)
        OKTTest = TTestOK(TTest)

        ' Empty boxes are checked in the order overlap, coefficient, t-value, so the first empty
        ' one becomes the target.
        If toCalc = calc.eNOCALC Then
            If txtOverlap.Text = "" Then
                toCalc = calc.eOVERLAPCALC
            ElseIf txtCorrCoef.Text = "" Then
                toCalc = calc.eCCCALC
            ElseIf txtTTest.Text = "" Then
                toCalc = calc.eTTCALC
            Else
                toCalc = lastCalc
            End If
        End If

        Select Case toCalc
            Case calc.eOVERLAPCALC
                ' Need correct Corr Coef and TTest
                If (OKCorrCoef = False) Or (Math.Abs(ccNum) < 0.01) Then
                    txtCorrCoef.BackColor = Color.LightPink
                    txtCorrCoef.Focus()
                    BeepNow()
                ElseIf OKTTest = False Then
                    txtTTest.BackColor = Color.LightPink
                    txtTTest.Focus()
                    BeepNow()
                Else
                    ' Inverse of the coefficient formula below, with T=3 and r=0.5 this gives
                    ' 9/0.25 - 9 + 2 = 29; r is squared, so its sign has no effect.
                    overlap = CInt(TTest * TTest / (ccNum * ccNum) - TTest * TTest + 2)
                    txtOverlap.Text = overlap.ToString
                    lastCalc = calc.eOVERLAPCALC
                End If

            Case calc.eCCCALC
                ' Worked before the checks, so overlap may still be 0 here; the result is only
                ' used when overlapOK has passed. With T=3 and overlap 29, x = 36, so r = 3/6 =
                ' 0.5.
                Dim x As Double = TTest * TTest + overlap - 2
                ' Need correct Overlap and TTest
                If (OKOverlap = False) Then
                    txtOverlap.BackColor = Color.LightPink
                    txtOverlap.Focus()
                    BeepNow()
                ElseIf (OKTTest = False) Or (Math.Abs(x) < 0.1) Then
                    txtTTest.BackColor = Color.LightPink
                    txtTTest.Focus()
                    BeepNow()
                Else
                    ' TTest is never negative after TTestOK, so a derived coefficient is never
                    ' negative either.
                    ccNum = CSng(TTest / Math.Sqrt(x))
                    txtCorrCoef.Text = CRound(ccNum, 2)
                    lastCalc = calc.eCCCALC
                End If

            Case calc.eTTCALC
                ' Need correct Overlap and CorrCoef
                If OKOverlap = False Then
                    txtOverlap.BackColor = Color.LightPink
                    txtOverlap.Focus()
                    BeepNow()
                ElseIf OKCorrCoef = False Then
                    txtCorrCoef.BackColor = Color.LightPink
                    txtCorrCoef.Focus()
                    BeepNow()
                Else
                    TTest = calcTTest(ccNum, overlap)
                    txtTTest.Text = CRound(TTest, 2)
                    lastCalc = calc.eTTCALC
                End If
            Case Else
                BeepNow()
        End Select

    End Sub

    ''' <summary>
    ''' ByRef out value is written only on success; an overlap under 2 is rejected, because the
    ''' formulas use overlap - 2.
    ''' </summary>
    Private Function overlapOK(ByRef overlapRead As Integer) As Boolean
        Dim r As Integer

        If isDigits(txtOverlap.Text) = False Then Return False

        If Not Integer.TryParse(txtOverlap.Text, r) Then Return False
        If r < 2 Then Return False

        overlapRead = r
        Return True

    End Function

    Private Function ccOK(ByRef ccRead As Single) As Boolean
        Dim r As Single

        If isIntOrFloat(txtCorrCoef.Text) = False Then Return False
        If txtCorrCoef.Text = "" Then Return False
        ' Range is -1 to 1, and values within 0.01 of zero are rejected, since the overlap formula
        ' divides by the coefficient squared.
        r = CSng(CVal(txtCorrCoef.Text))

        If (r < -1.0!) Or (r > 1.0!) Or (Math.Abs(r) < 0.01) Then
            Return False
        End If

        ccRead = r

        Return True

    End Function

    Private Function TTestOK(ByRef TT_Read As Single) As Boolean
        Dim r As Single

        If isIntOrFloat(txtTTest.Text) = False Then Return False
        If txtTTest.Text = "" Then Return False

        r = CSng(CVal(txtTTest.Text))

        If r < 0 Then
            Return False
        Else
            ' Values above 99 are capped: the box is rewritten to "99" and the check still fails,
            ' so the user sees the cap and must run the calculation again.
            If r > 99 Then
                txtTTest.Text = "99"
                Return False
            End If
        End If

        TT_Read = r

        Return True

    End Function

#End Region

#Region "Event Handlers"

    Private Sub txtCorrCoef_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCorrCoef.KeyDown
        ' Enter derives whichever value is empty, or the last one derived, whichever box has
        ' focus.
        If e.KeyData = Keys.Enter Then
            newCalculate(calc.eNOCALC)
        End If
    End Sub

    Private Sub txtOverlap_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtOverlap.KeyDown
        If e.KeyData = Keys.Enter Then
            newCalculate(calc.eNOCALC)
        End If
    End Sub

    Private Sub txtTTest_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTTest.KeyDown
        If e.KeyData = Keys.Enter Then
            newCalculate(calc.eNOCALC)
        End If
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub

    Private Sub txtCorrCoef_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCorrCoef.KeyPress

        If e.KeyChar = ChrW(Windows.Forms.Keys.Enter) Then
            ' This prevents the system "ding" sound due to Enter key press
            ' when there is no Dialog OK Button (this TAB order is screwy!)
            e.Handled = True
        End If

    End Sub

    Private Sub txtOverlap_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOverlap.KeyPress

        If e.KeyChar = ChrW(Windows.Forms.Keys.Enter) Then
            ' This prevents the system "ding" sound due to Enter key press
            ' when there is no Dialog OK Button (this TAB order is screwy!)
            e.Handled = True
        End If

    End Sub

    Private Sub txtTTest_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTTest.KeyPress

        If e.KeyChar = ChrW(Windows.Forms.Keys.Enter) Then
            ' This prevents the system "ding" sound due to Enter key press
            ' when there is no Dialog OK Button (this TAB order is screwy!)
            e.Handled = True
        End If

    End Sub

    Private Sub frmTTestCalc_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Lets showCalculator know it must Show the form again instead of just activating it.
        IAmLoaded = False

    End Sub

    Private Sub frmTTestCalc_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Saved on closing so the next instance opens in the same place.
        lastTopPos = Me.Top
        lastLeftPos = Me.Left

    End Sub

    Private Sub frmTTestCalc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim b As New Color

        If txtBackColor = b Then txtBackColor = Me.txtOverlap.BackColor

        ' moving stays True while Top and Left are set, so LocationChanged does not save these
        ' moves.
        moving = True
        Me.Top = lastTopPos
        Me.Left = lastLeftPos
        moving = False

        IAmLoaded = True

    End Sub

    ''' <summary>
    ''' A loaded form is moved back to the saved position and brought to the front; otherwise it is
    ''' shown and Load sets the position.
    ''' </summary>
    Public Sub showCalculator()

        If IAmLoaded = False Then
            calcPositionAsVisible()
            Me.Show()
        Else
            calcPositionAsVisible()
            moving = True
            Me.Top = lastTopPos
            Me.Left = lastLeftPos
            moving = False
            Me.Activate()
        End If

    End Sub

    Private Sub calcPositionAsVisible()

        ' Clamped to the primary screen's working area so the window opens fully on screen; with a
        ' width of 1920, a form 300 wide and a saved left of 2000, left becomes 1620.
        lastLeftPos = Math.Max(0, lastLeftPos)
        lastLeftPos = Math.Min(lastLeftPos, Screen.PrimaryScreen.WorkingArea.Width - Me.Width)

        lastTopPos = Math.Max(0, lastTopPos)
        lastTopPos = Math.Min(lastTopPos, Screen.PrimaryScreen.WorkingArea.Height - Me.Height)

    End Sub


    Private Sub frmTTestCalc_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged

        ' Only moves made by the user on a loaded form are saved.
        If IAmLoaded = True And moving = False Then
            lastTopPos = Me.Top
            lastLeftPos = Me.Left
        End If

    End Sub

    Private Sub cmdOverlapUpdate_Click(sender As System.Object, e As System.EventArgs) Handles cmdOverlapUpdate.Click
        newCalculate(calc.eOVERLAPCALC)
    End Sub

    Private Sub cmdCCUpdate_Click(sender As System.Object, e As System.EventArgs) Handles cmdCCUpdate.Click
        newCalculate(calc.eCCCALC)

    End Sub

    Private Sub cmdTTestUpdate_Click(sender As System.Object, e As System.EventArgs) Handles cmdTTestUpdate.Click
        newCalculate(calc.eTTCALC)

    End Sub

#End Region

End Class
