' Sets up a modal dialog that turns a pixel span between two clicked points into a scale.
' makeCalibration must be called first: it stores the span, fills the prompt and a suggested
' value, then shows the dialog. In curve mode OK converts a year count into pixels per year for
' the main form's vertical lines. Otherwise it converts a millimetre distance into a dpi value
' passed to frmMain.setDPIAndTypeInfo.
Option Strict Off
Option Explicit On

Friend Class frmDPICalibrate
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Pixel span stored by makeCalibration and read by cmdOK_Click.
	''' </summary>
	Private pixelsToCalibrate As Integer

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
	
	Sub makeCalibration(ByVal pixels As Integer)
		lblNumPixels.Text = CStr(pixels)
		pixelsToCalibrate = pixels
		
        If CooRparameters.p_curveData Then
			Label1.Text = "Number of years between your two calibration points:"
			txtDistance.Text = ""
        Else
			Label1.Text = "Distance between your calibration points (millimetres):"
			
            ' The suggested millimetres come from the current dpi: 600 pixels at 1200 dpi gives
            ' 25.4*600/1200 = 12.7.
            If CooRparameters.dpiForPixels() Then
				txtDistance.Text = pixels.ToString
            Else
                txtDistance.Text = CRound(CSng(25.4 * pixels / CooRparameters.dpivalue), 2)
            End If
        End If
		
		' Keeps the label's right edge 2 pixels left of the text box, whatever the label width.
		Label1.Left = txtDistance.Left - Label1.Width - 2
        If CooRparameters.p_curveData Then
			Me.Text = "Calibrate pixels per year for distance between vertical lines"
        Else
			Me.Text = "Calibrate dpi value towards a known distance in millimetres between two points"
        End If
		ShowDialog()
	End Sub
	
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        On Error GoTo eh

        Dim dist, dpi As Double
        Dim txt As String = txtDistance.Text

        If CooRparameters.p_curveData Then
            ' Invalid input leaves the dialog open; any runtime error jumps to eh and closes it.
            If checkDistance(txt) Then
                Dim n As Integer = CInt(txt)
                ' 500 pixels over 10 years gives 50 pixels per year.
                frmMain.txtVerticalLinesDist.Text = CRound(pixelsToCalibrate / n, 2)
                MsgBox("You can now use the Redraw button in the TopRight corner to get vertical lines" _
                       & "drawn across your curvediagram with one line for each year." & vbNewLine & vbNewLine _
                       & "Click a point around which the lines should be centered in your curve diagram." & vbNewLine & vbNewLine _
                       & "To redraw lines, click the Redraw button or the V key before you again click a new point around which the lines should be centered.")
            Else
                MsgBox("Give the number of years between your two calibration points!")
                Exit Sub
            End If

        Else
            If checkDistance(txt) Then
                dist = cval(txt)
                ' Inverse of the suggestion above: 600 pixels over 12.7 mm gives 1200 dpi.
                dpi = pixelsToCalibrate / (dist / 25.4)
            Else
                MsgBox("Give the distance in millimetres between your two calibration points")
                Exit Sub
            End If

            frmMain.setDPIAndTypeInfo(dpi)

        End If

eh:
        Me.Close()
    End Sub
	
	Function checkDistance(ByVal txt As String) As Boolean
		' A runtime error reaches eh with the result unset, so the function returns False.
		On Error GoTo eh
		
		Dim d As Double
		
        If CooRparameters.p_curveData Then

            Return isDigits(txt) AndAlso CInt(txt) > 0
        Else

            d = cval(txt)

            If d > 0 Then checkDistance = True

        End If

eh:
	End Function

    Private Sub frmCalibrate_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        Label1.Left = txtDistance.Left - Label1.Width - 2
        If CooRparameters.p_curveData Then
            Me.Text = "Calibrate pixels per year for distance between vertical lines"
        Else
            Me.Text = "Calibrate dpi value towards a known distance in millimetres between two points"
        End If
    End Sub
End Class
