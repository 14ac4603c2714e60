' Shows a modal dialog in one of two modes. Infobox shows a message in a label with only OK, and
' sizes and centers the window around the text. tellDisclaimer shows the license text in a text
' box with an agreement checkbox and OK/Cancel. The flags licenseQuest and tellingInfo decide how
' OK behaves and whether doResize lays out the license controls. IAmLoaded stops that layout from
' running before Load.
Option Strict Off
Option Explicit On

Friend Class frmInfo
	Inherits System.Windows.Forms.Form
	
	Dim licenseQuest, tellingInfo As Boolean    'license or just info about versions and so on is asked
    Dim IAmLoaded As Boolean 'true once the form is loaded

    ''' <summary>
    ''' The label is first autosized to measure the text, then fixed 7 pixels larger and centered,
    ''' and the form is sized from it with OK near the bottom.
    ''' </summary>
    Public Sub Infobox(ByRef msg As String)
        ' Stays True while the dialog is open, so Resize events leave this layout alone.
        tellingInfo = True
        licenseQuest = False
        txtMsg.Visible = False
        chkAgree.Visible = False
        Me.Text = "Syrenia " & frmRegister.programName & " Information"
        lblMsg.Visible = True
        Dim w, h As Integer
        Dim c As Integer

        Dim ss As String = vbCrLf & msg & vbCrLf
        lblMsg.AutoSize = True
        lblMsg.Text = ss
        Me.Width = lblMsg.Width + 55
        Me.Height = properFormHeight(Me, 0) + lblMsg.Height _
        + cmdOK.Height + 70


        c = Me.Width \ 2
        lblMsg.Top = 20
        w = lblMsg.Width
        h = lblMsg.Height

        lblMsg.AutoSize = False
        lblMsg.Width = w + 7
        lblMsg.Height = h + 7
        lblMsg.Left = c - lblMsg.Width \ 2 - 5

        cmdOK.Left = c - cmdOK.Width \ 2
        With cmdOK
            .Top = Me.Height - properFormHeight(Me, 0) - _
           SystemInformation.BorderSize.Height - .Height - 2 - 20
        End With

        cmdCancel.Visible = False

        ' Places the form a third of the way down the primary screen and centers it horizontally.
        Me.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height \ 3
        Me.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width \ 2 - Me.Width \ 2
        Me.ShowDialog()
        tellingInfo = False

    End Sub

	Public Sub tellDisclaimer()
        Me.Text = "Syrenia " & frmRegister.programName & " license information and agreement"
        txtMsg.Visible = True
        lblMsg.Visible = False
        chkAgree.Visible = True
        txtMsg.Text = vbCrLf & frmRegister.licenseText(frmRegister.programName)
        Me.Width = 530
        Me.Height = 455
        Me.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height \ 4
        Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2

        ' Set before ShowDialog so that OK checks the agreement box.
        licenseQuest = True
        Me.ShowDialog()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        ' The End that follows stops the whole program, so declining never returns to the caller.
        MsgBox("You have to agree to the license terms before you can use the program.")
        Me.Close()
        End

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' In license mode OK records acceptance and closes only when the box is checked. Otherwise
        ' the dialog stays open.
        If licenseQuest Then
            If chkAgree.CheckState <> System.Windows.Forms.CheckState.Checked Then
                MsgBox("You have to agree to the license terms before you can use the program.")
            Else
                setAcceptedlicense()
                Me.Close()
            End If
        Else
            Me.Close()
        End If

    End Sub

    Private Sub frmInfo_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        IAmLoaded = False

    End Sub

    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Wa As Integer

        Wa = 0
        Me.IAmLoaded = True
        doResize()

    End Sub

    Private Sub frmInfo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        doResize()

    End Sub

    ''' <summary>
    ''' Works bottom-up: Cancel at the text box's right edge, OK 25 pixels left of it, then the
    ''' checkbox, then the text box filling the height left. Both sizes are at least 250, so a width
    ''' of 530 gives a text box 490 wide.
    ''' </summary>
    Private Sub doResize()
        If Not IAmLoaded Or tellingInfo Then Exit Sub

        cmdCancel.Visible = True
        cmdCancel.Top = Math.Max(0, Me.Height - SystemInformation.CaptionHeight - 2 * SystemInformation.FrameBorderSize.Height - cmdCancel.Height - 15)
        cmdOK.Top = cmdCancel.Top
        cmdCancel.Left = Math.Max(0, txtMsg.Left + txtMsg.Width - cmdCancel.Width)
        cmdOK.Left = cmdCancel.Left - cmdOK.Width - 25
        chkAgree.Left = cmdOK.Left
        chkAgree.Top = cmdCancel.Top - chkAgree.Height - 10
        txtMsg.Width = Math.Max(250, Me.Width - 40)
        txtMsg.Height = Math.Max(250, chkAgree.Top - 20 - txtMsg.Top)
    End Sub

End Class
