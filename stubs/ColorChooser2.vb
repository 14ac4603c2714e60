' Stand-in for WindowsControlLibraryCybis1.ColorChooser2 and its ColorHandler, from an outside library that can't be
' had here: a dialog that picks a colour by hue, saturation and value, calling updateCustomer on each live change.
Namespace WindowsControlLibraryCybis1

    Public Class ColorHandler

        Public Structure RGB
            Public Red As Integer
            Public Green As Integer
            Public Blue As Integer
            Public Sub New(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer)
                Red = R : Green = G : Blue = B
            End Sub
        End Structure

        Public Structure HSV
            Public Hue As Integer
            Public Saturation As Integer
            Public Value As Integer
            Public Sub New(ByVal H As Integer, ByVal S As Integer, ByVal V As Integer)
                Hue = H : Saturation = S : Value = V
            End Sub
        End Structure

        ' Hue 0-359, saturation and value 0-255.
        Public Shared Function HSVtoRGB(ByVal hsv As HSV) As RGB
            Dim s As Double = hsv.Saturation / 255.0, v As Double = hsv.Value / 255.0
            Dim h As Double = (hsv.Hue Mod 360) / 60.0
            Dim sector As Integer = CInt(Math.Floor(h))
            Dim f As Double = h - sector
            Dim p As Double = v * (1 - s), q As Double = v * (1 - s * f), t As Double = v * (1 - s * (1 - f))
            Dim r, g, b As Double
            Select Case sector
                Case 0 : r = v : g = t : b = p
                Case 1 : r = q : g = v : b = p
                Case 2 : r = p : g = v : b = t
                Case 3 : r = p : g = q : b = v
                Case 4 : r = t : g = p : b = v
                Case Else : r = v : g = p : b = q
            End Select
            Return New RGB(CInt(r * 255), CInt(g * 255), CInt(b * 255))
        End Function

        Public Shared Function RGBtoHSV(ByVal rgb As RGB) As HSV
            Dim mx As Integer = Math.Max(rgb.Red, Math.Max(rgb.Green, rgb.Blue))
            Dim mn As Integer = Math.Min(rgb.Red, Math.Min(rgb.Green, rgb.Blue))
            Dim d As Double = mx - mn, h As Double = 0
            If d > 0 Then
                If mx = rgb.Red Then
                    h = 60 * (((rgb.Green - rgb.Blue) / d + 6) Mod 6)
                ElseIf mx = rgb.Green Then
                    h = 60 * ((rgb.Blue - rgb.Red) / d + 2)
                Else
                    h = 60 * ((rgb.Red - rgb.Green) / d + 4)
                End If
            End If
            Return New HSV(CInt(h) Mod 360, If(mx = 0, 0, CInt(255 * d / mx)), mx)
        End Function

    End Class

    Public Class ColorChooser2
        Inherits System.Windows.Forms.Form

        Private trkHue As New TrackBar, trkSat As New TrackBar, trkVal As New TrackBar
        Private pnlPreview As New Panel
        Private settingColor As Boolean

        Public Sub New()
            Text = "Select color"
            FormBorderStyle = FormBorderStyle.FixedDialog
            ClientSize = New Size(300, 230)
            Dim names() As String = {"Hue", "Saturation", "Value"}
            Dim bars() As TrackBar = {trkHue, trkSat, trkVal}
            For i As Integer = 0 To 2
                Dim lbl As New Label With {.Text = names(i), .Location = New Point(8, 14 + i * 45), .AutoSize = True}
                bars(i).SetBounds(80, 8 + i * 45, 210, 40)
                bars(i).Maximum = If(i = 0, 359, 255)
                bars(i).TickStyle = TickStyle.None
                AddHandler bars(i).ValueChanged, AddressOf barChanged
                Controls.Add(lbl) : Controls.Add(bars(i))
            Next
            pnlPreview.SetBounds(8, 145, 100, 40)
            pnlPreview.BorderStyle = BorderStyle.FixedSingle
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(130, 195)}
            Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(215, 195)}
            Controls.AddRange(New Control() {pnlPreview, ok, cancel})
            AcceptButton = ok : CancelButton = cancel
            Color = Drawing.Color.Black
        End Sub

        Public Property Color() As Color
            Get
                Dim c As ColorHandler.RGB = ColorHandler.HSVtoRGB(New ColorHandler.HSV(trkHue.Value, trkSat.Value, trkVal.Value))
                Return Drawing.Color.FromArgb(c.Red, c.Green, c.Blue)
            End Get
            Set(ByVal value As Color)
                Dim hsv As ColorHandler.HSV = ColorHandler.RGBtoHSV(New ColorHandler.RGB(value.R, value.G, value.B))
                settingColor = True
                trkHue.Value = hsv.Hue : trkSat.Value = hsv.Saturation : trkVal.Value = hsv.Value
                settingColor = False
                pnlPreview.BackColor = Me.Color
            End Set
        End Property

        ' Called whenever the chosen colour changes, so that the owner can show it at once.
        Public Overridable Sub updateCustomer()
        End Sub

        Private Sub barChanged(ByVal sender As Object, ByVal e As EventArgs)
            If settingColor Then Exit Sub
            pnlPreview.BackColor = Me.Color
            updateCustomer()
        End Sub

    End Class

End Namespace
