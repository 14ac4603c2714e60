' A small tool window converts a channel value between the sRGB box and the linear RGB box, both
' limited to 0–255. Enter in either box, or either button, calls newCalculate. It validates the
' source box with sRGB_OK or linearRGB_OK, converts it with a CooRTreelib gamma function and
' writes the result, rounded to one decimal, into the other box. Bad input tints the source box
' pink, focuses it and beeps. The window position lives in shared fields, so a reopened window
' returns to its last place, clamped onto the primary screen.
Option Explicit On

Public Class frmColorCalc

    ''' <summary>
    ''' Normal text box background, captured in Load; newCalculate restores both boxes to it first,
    ''' clearing any earlier pink error tint.
    ''' </summary>
    Private txtBackColor As Color = Nothing
    Private Enum calc
        e_NO_CALC = 0
        e_sRGB_CALC = 1
        e_LinRGB_CALC = 2
    End Enum

    ''' <summary>
    ''' e_LinRGB_CALC reads the sRGB box and fills the linear box; e_sRGB_CALC does the reverse.
    ''' Both boxes are validated up front, whichever direction is used.
    ''' </summary>
    Private Sub newCalculate(ByVal toCalc As calc)
        txt_LinRGB.BackColor = txtBackColor
        txt_sRGB.BackColor = txtBackColor
        Dim linRGB_Read As Double = 0
        Dim sRGB_Read As Double = 0

        Dim sRGB_ReadOK As Boolean = sRGB_OK(sRGB_Read)
        Dim linRGB_ReadOK As Boolean = linearRGB_OK(linRGB_Read)

        ' Kept across calls and set only after a successful conversion, so a failed attempt leaves
        ' the remembered direction unchanged.
        Static lastCalc As calc = calc.e_NO_CALC
        If toCalc = calc.e_NO_CALC Then
            If txt_sRGB.Text = "" Then
                toCalc = calc.e_sRGB_CALC
            ElseIf txt_LinRGB.Text = "" Then
                toCalc = calc.e_LinRGB_CALC
            Else
                ' If no conversion has succeeded yet, this is still e_NO_CALC, which falls to Case
                ' Else and only beeps.
                toCalc = lastCalc
            End If
        End If

        Select Case toCalc
            Case calc.e_LinRGB_CALC
                If sRGB_ReadOK Then
                    linRGB_Read = CooRTreelib.colorWithout_sRGBGamma(sRGB_Read)
                    txt_LinRGB.Text = Mathlib.CRound(linRGB_Read, 1)

                Else
                    txt_sRGB.BackColor = Color.LightPink
                    txt_sRGB.Focus()
                    Mathlib.BeepNow()
                    Exit Sub
                End If
                lastCalc = calc.e_LinRGB_CALC

            Case calc.e_sRGB_CALC
                If linRGB_ReadOK Then
                    sRGB_Read = CooRTreelib.colorWith_sRGBGamma(linRGB_Read)
                    txt_sRGB.Text = Mathlib.CRound(sRGB_Read, 1)
                Else
                    txt_LinRGB.BackColor = Color.LightPink
                    txt_LinRGB.Focus()
                    Mathlib.BeepNow()
                    Exit Sub
                End If

                lastCalc = calc.e_sRGB_CALC

            Case Else
                Mathlib.BeepNow()
        End Select
    End Sub

    ''' <summary>
    ''' Accepts only non-empty numeric text from 0 to 255 inclusive. For example, "127.5" passes and
    ''' "300" fails. The ByRef argument is written only on success.
    ''' </summary>
    Private Function sRGB_OK(ByRef sRGB_Read As Double) As Boolean
        Dim s As String = txt_sRGB.Text
        Dim v As Double
        If s = "" OrElse Not Mathlib.isIntOrFloat(s) Then
            Return False
        Else
            v = Mathlib.CVal(s)
        End If
        If v < 0 Or v > 255 Then
            Return False
        End If
        sRGB_Read = v
        Return True
    End Function

    ''' <summary>
    ''' Same rules as sRGB_OK, applied to the linear box.
    ''' </summary>
    Private Function linearRGB_OK(ByRef linRGB_Read As Double) As Boolean
        Dim s As String = txt_LinRGB.Text
        Dim v As Double
        If s = "" OrElse Not Mathlib.isIntOrFloat(s) Then
            Return False
        Else
            v = Mathlib.CVal(s)
        End If
        If v < 0 Or v > 255 Then
            Return False
        End If
        linRGB_Read = v
        Return True
    End Function

    ''' <summary>
    ''' Enter in the linear box computes sRGB from it.
    ''' </summary>
    Private Sub txt_LinRGBf_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_LinRGB.KeyDown
        If e.KeyData = Keys.Enter Then
            newCalculate(calc.e_sRGB_CALC)
        End If
    End Sub
    ''' <summary>
    ''' Enter in the sRGB box computes linear RGB from it.
    ''' </summary>
    Private Sub txtsRGB_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_sRGB.KeyDown
        If e.KeyData = Keys.Enter Then
            newCalculate(calc.e_LinRGB_CALC)
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Marks the carriage return as handled, so the Enter already acted on in KeyDown is not passed
    ''' on as a typed character.
    ''' </summary>
    Private Sub txt_LinRGB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_LinRGB.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.vbCr Then
            e.Handled = True
        End If
    End Sub

    Private Sub txt_sRGB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_sRGB.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.vbCr Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Shared, so the last position outlives each form instance; the first left position is three
    ''' quarters of frmMain's width.
    ''' </summary>
    Public Shared lastLeftPos As Integer = 3 * frmMain.Width / 4
    Public Shared lastTopPos As Integer = 150
    Dim IAmLoaded As Boolean = False
    ''' <summary>
    ''' True while the code itself sets Top and Left, so LocationChanged does not record those
    ''' intermediate moves.
    ''' </summary>
    Dim moving As Boolean = False
    Private Sub frmColorCalc_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        IAmLoaded = False

    End Sub
    Private Sub frmColorCalc_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        lastTopPos = Me.Top
        lastLeftPos = Me.Left
    End Sub
    Private Sub frmColorCalc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Color is a structure, so this compares against the default Color, and the colour is
        ' captured once per instance.
        If txtBackColor = Nothing Then
            txtBackColor = txt_sRGB.BackColor
        End If

        'Position the form
        moving = True
        Me.Top = lastTopPos
        Me.Left = lastLeftPos
        moving = False


        IAmLoaded = True
    End Sub

    ''' <summary>
    ''' A window that is not yet loaded is clamped and shown, and Load then applies the stored
    ''' position. A loaded one is clamped, moved and brought to the front.
    ''' </summary>
    Public Sub showCalculator()
        If Not IAmLoaded Then
            calcPositionAsVisible()
            Me.Show()
            Return
        Else
            calcPositionAsVisible()
            moving = True
            Me.Top = lastTopPos
            Me.Left = lastLeftPos
            moving = False
            Me.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Max runs before Min. With a 1920-wide working area and a 400-wide form, a stored left of
    ''' 1700 becomes 1520, and -50 becomes 0.
    ''' </summary>
    Private Sub calcPositionAsVisible()
        lastLeftPos = Math.Max(0, lastLeftPos)
        lastLeftPos = Math.Min(lastLeftPos, Screen.PrimaryScreen.WorkingArea.Width - Me.Width)
        lastTopPos = Math.Max(0, lastTopPos)
        lastTopPos = Math.Min(lastTopPos, Screen.PrimaryScreen.WorkingArea.Height - Me.Height)
    End Sub

    Private Sub frmColorCalc_LocationChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        ' Only moves made after Load, and not by the code itself, are remembered.
        If IAmLoaded And Not moving Then
            lastTopPos = Me.Top
            lastLeftPos = Me.Left
        End If
    End Sub

    Private Sub btn_sRGB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_sRGB.Click
        newCalculate(calc.e_sRGB_CALC)
    End Sub

    Private Sub cmdCCUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLinRGB.Click
        newCalculate(calc.e_LinRGB_CALC)
    End Sub

End Class
