' A modal dialog lets the user bind one keyboard key to act as a left mouse click. Load reads the
' current code from CooRparameters, Start arms capture, KeyDown records the key and closes, and
' getMouseClickCode stores and saves any change.
Option Strict Off
Option Explicit On

Friend Class frmBind
	Inherits System.Windows.Forms.Form
    '  Keybinding for making work a key as a replacement for an extra  mouse button
    '  for using CooRrecorder GUI during coordinate entry
    Dim inputMode As Boolean
    Dim specialKeyCode As Short
	''' <summary>
	''' Closing leaves specialKeyCode at the loaded value, so nothing is saved.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub

	Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
		'  Remove any binding
		specialKeyCode = 0
        Me.Close()
	End Sub

	Private Sub cmdStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStart.Click
		inputMode = True
		cmdStart.Text = "Now press a keyboard key!"
        Me.Activate()
	End Sub

	Private Sub frmBind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = CShort(e.KeyCode)
		Dim Shift As Short = e.KeyData \ &H10000 ' Because e.Shift is vb2005 only
        ' Keys pressed before Start are ignored, and capture ends after the first key.
        If inputMode Then
            specialKeyCode = KeyCode
            MsgBox("Now using code " & KeyCode & vbCrLf & " like left button mouse click!")
            inputMode = False
            Me.Close()
        End If
    End Sub

	Private Sub frmBind_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        specialKeyCode = CooRparameters.mouseClickKey
        cmdStart.Text = "Click here!" & vbCrLf & "Then press the button!"
        lblInfo.Text = "Bind a key to work as leftbutton mouse click during coordinate entry." & vbCrLf & IIf(specialKeyCode <> 0, "Now using keycode " & CStr(specialKeyCode), "No binding used now.")
        ' Capture stays off until Start is clicked.
        inputMode = False

    End Sub

    Public Sub getMouseClickCode()
        Me.ShowDialog()
        ' Saves only on change: with 65 stored, pressing 65 writes nothing.
        If not specialKeyCode=CooRparameters.mouseClickKey Then
            CooRparameters.mouseClickKey = specialKeyCode
            CooRparameters.saveParam("")
        End If
    End Sub

End Class
