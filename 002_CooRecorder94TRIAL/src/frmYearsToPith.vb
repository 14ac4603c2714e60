''' <summary>
''' Estimates how many rings lie between the innermost measured ring and the pith, from a given
''' distance and the mean width of the innermost measured rings. defineYearsToPith stores the
''' distance, fills the controls through doUpDate and shows the form modally, then keeps or resets
''' the drawn widths once it closes. doUpDate averages trailing widths, sizes the track bar from
''' distance divided by mean, and passes growRings output for the slider value to the sample tree
''' for drawing. growRings reads meanOuterWidth, so doUpDate must run before it.
''' </summary>
Public Class frmYearsToPith
    ''' <summary>
    ''' Number of innermost rings to average; meanRingWidth overwrites it with how many positive
    ''' widths it found.
    ''' </summary>
    Dim count As Integer = 5
    Dim ringMax As Integer = 0
    Dim yearsToPith As Integer
    Dim meanOuterWidth As Double = 0.0#
    Dim distanceToPith As Double = 0.0#

    ''' <summary>
    ''' True only while the form is open, so slider changes that doUpDate makes before Load do not
    ''' call doUpDate again.
    ''' </summary>
    Dim IAmLoaded As Boolean = False
    Dim ok_pressed As Boolean = False

    Public Sub resetCount()
        count = 5
    End Sub

    ''' <summary>
    ''' Shows the estimate of the years to the pith for a distance of distMM. OK stores the years
    ''' in YearsToPith and keeps the ring widths drawn towards the pith; Cancel removes them.
    ''' </summary>
    Public Sub defineYearsToPith(ByVal distMM As Double)
        distanceToPith = distMM
        ok_pressed = False
        lblDistanceToPith.Text = "DistanceToPith = " & CRound(distMM, 1) & " millimetres"
        doUpDate()
        ShowDialog()
        ' Cancel, closing the window and non-digit text all fall through to the reset branch.
        If ok_pressed AndAlso Mathlib.isDigits(txtYearsToPith.Text) Then
            yearsToPith = CInt(txtYearsToPith.Text)
            frmMain.sampleTree.widthsToPithSave(growRings(yearsToPith))
            DataBox.decHeader("YearsToPith") = yearsToPith.ToString
        Else
            frmMain.sampleTree.widthsToPithReset()
        End If
        frmMain.repaint()
    End Sub
    Private Sub frmYearsToPith_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        IAmLoaded = False
    End Sub

    Private Sub frmYearsToPith_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IAmLoaded = True
    End Sub

    Private Sub txtCount_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCount.Validating
        Dim s As String
        s = txtCount.Text
        ' Zero is refused as well as non-digits, since a count of zero would average no rings.
        If Not Mathlib.isDigits(s) OrElse CInt(s) = 0 Then
            txtCount.BackColor = Color.LightPink
            e.Cancel = True
        End If
    End Sub

    Private Sub txtCount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCount.Validated
        count = CInt(txtCount.Text)
        Me.txtCount.BackColor = Color.White
        doUpDate()
    End Sub

    Private Sub txtEnterHandler_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCount.KeyPress, txtYearsToPith.KeyPress
        ' Enter moves focus to the update button, which validates the text box being left; the key
        ' itself is swallowed.
        If Asc(e.KeyChar) = 13 Then
            e.KeyChar = Chr(0)
            e.Handled = True
            cmdUpdate.Focus()
        End If
    End Sub

    Private Sub txtYearsToPith_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtYearsToPith.Validating
        Dim s As String
        s = txtYearsToPith.Text
        If Not Mathlib.isDigits(s) Then
            txtYearsToPith.BackColor = Color.LightPink
            e.Cancel = True
        End If
    End Sub

    Private Sub txtYearsToPith_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtYearsToPith.Validated
        yearsToPith = CInt(txtYearsToPith.Text)
        txtYearsToPith.BackColor = Color.White
    End Sub

    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        doUpDate()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ok_pressed = True
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Function meanRingWidth(ByRef nInnerMost As Integer) As Double
        ' On any error, control jumps to L0 and the function returns 0 with nInnerMost unchanged.
        On Error GoTo L0
        Dim out As Double
        Dim W As Double = 0.0#
        out = 0.0#
        Dim n As Integer = 0
        ' Widths that are zero or negative are skipped rather than counted.
        For i As Integer = 0 To nInnerMost - 1
            W = frmMain.sampleTree.trailingWidth(i)
            If W > 0.0# Then
                out += W
                n += 1
            End If
        Next i
        If n > 0 Then
            out /= n
            ' The caller's count becomes the number of rings actually averaged, or 1 when none
            ' qualified, which makes doUpDate fall back to 10 years.
            nInnerMost = n
        Else
            out = 0.0#
            nInnerMost = 1
        End If
        Return out
L0:
    End Function

    Private Sub doUpDate()
        meanOuterWidth = meanRingWidth(count)
        txtCount.Text = count.ToString
        txtMean.Text = CRound(meanOuterWidth, 1)
        Dim y As Double
        If count > 1 And meanOuterWidth > 0.0# Then
            y = distanceToPith / meanOuterWidth
        Else
            y = 10
        End If
        txtYearsToPithMax.Text = CRound(y, 1)
        ' Rounds to the nearest year; the slider keeps a maximum of at least 2 and restarts in the
        ' middle whenever its range changes.
        Dim max As Integer = CInt(y + 0.5)
        If trackBarYears.Maximum <> max Then
            trackBarYears.Maximum = Math.Max(max, 2)
            trackBarYears.Value = trackBarYears.Maximum \ 2
        End If
        Dim m As Integer = trackBarYears.Value
        txtYearsToPith.Text = m.ToString
        Dim wd() As Double
        wd = growRings(m)
        frmMain.sampleTree.widthsToPithSave(wd)
        frmMain.repaint()
    End Sub

    Private Function growRings(ByVal years As Integer) As Double()
        Dim i As Integer
        Dim yr1 As Integer = years - 1
        Dim widths(yr1) As Double
        For i = 0 To yr1
            widths(i) = meanOuterWidth
        Next i

        ' Distance left over after years rings of mean width is spread as an arithmetic series:
        ' ring i gains i*d, and the gains sum to siz because 1+…+years = ii. For distance 10, mean
        ' 1 and years 4: siz 6, ii 10, d 0.6, giving widths 1.6, 2.2, 2.8 and 3.4, which sum to
        ' 10.
        Dim siz As Double = distanceToPith - years * meanOuterWidth
        Dim ii As Double = (years + 1) * (years / 2)
        Dim d = siz / ii

        For i = 1 To years
            widths(i - 1) += i * d
        Next i
        ' The last width is dropped, so years-1 widths are returned (1.6, 2.2, 2.8 above); years
        ' of 0 or 1 give an empty array.
        yr1 -= 1
        If yr1 >= 0 Then
            ReDim Preserve widths(yr1)
        Else
            ReDim widths(-1)
        End If
        growRings = widths
    End Function

    Private Sub trackBarYears_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trackBarYears.ValueChanged
        If IAmLoaded Then doUpDate()
    End Sub
End Class
