' Shows a reusable modal message box in two layouts: msg offers OK alone or OK, Yes to all and
' Cancel, while MsgYesToAllYesNoCancel offers Yes to all, Yes, No and Cancel. Each entry point
' clears the result flags and presets cancel to True. It then sizes the form around the label,
' places the buttons, stores the requested screen position and blocks in ShowDialog. A button
' click sets its own flag, clears cancel and closes the form, so the caller reads cancel, ok,
' yesToAll, yes or no after the call returns.
Imports System.Windows.Forms.Form

Friend Class frmMsg
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' One flag per button. After a dialog only the clicked button's flag is True, and cancel stays
	''' True if the form was closed without a button.
	''' </summary>
	Dim _cancel, _ok, _yesToAll, _yes, _no As Boolean
    ''' <summary>
    ''' Stored by both entry points before ShowDialog so that frmMsg_Load can apply them.
    ''' </summary>
    Dim leftPos, topPos As Integer

    ''' <summary>
    ''' Clears every result flag so answers from an earlier showing of this reused form do not carry
    ''' into the next.
    ''' </summary>
    Private Sub resetResult()
        Me._cancel = False
        Me._ok = False
        Me._yesToAll = False
        Me._yes = False
        Me._no = False
    End Sub

    Public Function cancel() As Boolean
        Return Me._cancel
    End Function
    Public Function ok() As Boolean
        Return Me._ok
    End Function
    Public Function yesToAll() As Boolean
        Return Me._yesToAll
    End Function
    Public Function yes() As Boolean
        Return Me._yes
    End Function
    Public Function no() As Boolean
        Return Me._no
    End Function
    ''' <summary>
    ''' Prepares the OK-based layout; msg itself then shows or hides Yes to all and Cancel.
    ''' </summary>
    Private Sub resetForOrigVersion()
        resetResult()
        cmdOK.Visible = True
        cmdYes.Visible = False
        cmdNo.Visible = False
    End Sub
    ''' <summary>
    ''' Prepares the four-button layout. OK is hidden but still serves as the vertical anchor for
    ''' the button row.
    ''' </summary>
    Private Sub resetForNewVersion()
        resetResult()
        cmdOK.Visible = False
        cmdYes.Visible = True
        cmdNo.Visible = True
        cmdYesToAll.Visible = True
        cmdCancel.Visible = True
        Me.CancelButton = Me.cmdCancel
    End Sub
    ''' <summary>
    ''' With yesToAllAndCancel the row is OK, Yes to all and Cancel; otherwise OK appears alone.
    ''' makeTopMost decides between a topmost box with no owner and one owned by mdiDendro.
    ''' </summary>
    Sub msg(ByVal msgTxt As String, ByVal yesToAllAndCancel As Boolean, ByVal title As String, ByVal x As Integer, ByVal y As Integer, ByVal makeTopMost As Boolean)
        Dim cW, buttonSpace, ButtonW As Integer
        Dim frmWidth, firstButton, msgWidth As Integer

        Dim space As Integer

        resetForOrigVersion()
        ' Set initial left and top position
        leftPos = x
        topPos = y
        ' Preset so that closing the window with its close box reports cancel; every button
        ' handler clears it.
        Me._cancel = True

        ' Form ok, ok to all, escape:
        space = 20
        ButtonW = Me.cmdOK.Width
        Me.lblMsg.Text = msgTxt
        msgWidth = Me.lblMsg.Width

        ' Escape triggers the form's CancelButton. With three buttons that is Cancel; otherwise it
        ' is OK, so Escape then sets ok rather than cancel.
        If yesToAllAndCancel = True Then
            Me.CancelButton = Me.cmdCancel
            cW = 3 * ButtonW + 2 * space
        Else
            cW = ButtonW
            Me.CancelButton = Me.cmdOK
        End If

        ' The width is the wider of the text and the button row, plus 20 on each side, and at
        ' least 325. With a 200 wide label and 75 wide buttons in the three-button case, cW is
        ' 265, so max(240, 305) = 305, which is raised to 325.
        frmWidth = System.Math.Max(msgWidth + 2 * space, cW + 2 * space)
        frmWidth = System.Math.Max(frmWidth, 325) ' minimum width
        Me.lblMsg.Left = System.Math.Max(5, (frmWidth - Me.lblMsg.Width) / 2) 'Center it..

        firstButton = frmWidth / 2 ' could be less than the message position!
        ' Display the ok and the Cancel buttons:

        If yesToAllAndCancel = True Then
            ' Yes to all is centred on firstButton, and the other two sit one button width plus 20
            ' to each side. The / divisions give Doubles, which are rounded when stored into the
            ' Integer Left values.
            Me.cmdOK.Left = firstButton - ButtonW / 2 - space - ButtonW
            Me.cmdYesToAll.Left = firstButton - ButtonW / 2
            Me.cmdCancel.Left = firstButton + ButtonW / 2 + space
            Me.cmdYesToAll.Visible = True
            Me.cmdCancel.Visible = True
        Else
            Me.cmdOK.Left = firstButton - ButtonW / 2
            Me.cmdYesToAll.Visible = False
            Me.cmdCancel.Visible = False
        End If

        buttonSpace = 13 ' Extra space between buttons and text

        'Set common top, width and height:
        Me.Width = frmWidth

        Me.lblMsg.Top = 15
        Me.lblMsg.Left = (Me.Width - Me.lblMsg.Width) / 2
        ' The buttons go 20 below the label, and the form is at least 190 high. A 40 high label
        ' puts the buttons at 75; with a 23 high button, 75 + 23 + 50 = 148, so 190 is used.
        Me.cmdOK.Top = Me.lblMsg.Top + Me.lblMsg.Height + 20
        Me.Height = System.Math.Max(190, Me.cmdOK.Top + Me.cmdOK.Height + 50)

        Me.cmdCancel.Top = Me.cmdOK.Top
        Me.cmdYesToAll.Top = Me.cmdOK.Top

        ' Now make it visible or modal:
        Me.Text = title
        ' With no owner and TopMost set, the box stays above other windows. Otherwise it is owned
        ' by mdiDendro and stays in front of it.
        If makeTopMost = True Then
            Me.Owner = Nothing
            Me.TopMost = True
        Else
            Me.TopMost = False
            Me.Owner = mdiDendro
        End If
        ' Blocks until a handler or the close box closes the form. A form shown with ShowDialog is
        ' hidden rather than disposed, so the caller can still read the flags.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Four-button variant with no topmost option; it is always owned by mdiDendro.
    ''' </summary>
    Sub MsgYesToAllYesNoCancel(ByVal msgTxt As String, ByVal title As String, ByVal x As Integer, ByVal y As Integer)
        Dim frmWidth, firstButton, msgWidth As Integer
        Dim space As Integer
        Dim cW, buttonSpace, ButtonW As Integer

        ' What do we want to display:
        resetForNewVersion()
        Me._cancel = True
        ' Set initial left and top position
        leftPos = x
        topPos = y
        ' Find minimum frmWidths from buttons:
        space = 20
        ButtonW = cmdOK.Width
        Me.lblMsg.Text = msgTxt
        msgWidth = Me.lblMsg.Width

        ' Room for four buttons with three 20 gaps between them.
        cW = 4 * ButtonW + 3 * space

        frmWidth = System.Math.Max(msgWidth + 2 * space, cW + 2 * space)
        frmWidth = System.Math.Max(frmWidth, 325) ' minimum width
        Me.lblMsg.Left = System.Math.Max(5, (frmWidth - Me.lblMsg.Width) / 2) 'Center it..

        firstButton = frmWidth / 2 ' could be less than the message position!
        ' Display the buttons:

        cmdYesToAll.Left = space
        ' Yes, No and Cancel are right-aligned with a 20 margin, while Yes to all stays at the
        ' left margin. For frmWidth 400 and 75 wide buttons: Cancel sits at 305, No at 210 and Yes
        ' at 115, and Yes to all at 20 ends at 95, leaving a 20 gap.
        cmdYes.Left = frmWidth - 3 * (ButtonW + space)
        cmdNo.Left = frmWidth - 2 * (ButtonW + space)
        cmdCancel.Left = frmWidth - ButtonW - space

        buttonSpace = 13 ' Extra space between buttons and text

        'Set common top, width and height:
        Me.Width = frmWidth

        Me.lblMsg.Top = 15
        Me.lblMsg.Left = (Me.Width - Me.lblMsg.Width) / 2
        ' The hidden OK button still fixes the row's top and the form height, as in msg.
        Me.cmdOK.Top = Me.lblMsg.Top + Me.lblMsg.Height + 20
        Me.Height = System.Math.Max(190, Me.cmdOK.Top + Me.cmdOK.Height + 50)

        Me.cmdYesToAll.Top = Me.cmdOK.Top
        Me.cmdYes.Top = Me.cmdOK.Top
        Me.cmdNo.Top = Me.cmdOK.Top
        Me.cmdCancel.Top = Me.cmdOK.Top
        ' Now make it visible or modal:
        Me.Text = title

        Me.TopMost = False
        Me.Owner = mdiDendro

        Me.ShowDialog()

    End Sub
	''' <summary>
	''' Leaves only cancel set, because the entry points cleared the other flags.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		_cancel = True
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		_ok = True
		_cancel = False
		Me.Close()
	End Sub
	
	Private Sub cmdYesToAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdYesToAll.Click
		_yesToAll = True
        _cancel = False
		Me.Close()
	End Sub
	
	Private Sub cmdYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYes.Click
		_yes = True
        _cancel = False
		Me.Close()
	End Sub
	
	Private Sub cmdNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNo.Click
		_no = True
        _cancel = False
		Me.Close()
	End Sub
	
	Private Sub frmMsg_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		'unloading - do nothing
		
	End Sub
	
	''' <summary>
	''' Moves the form to the x and y stored by msg or MsgYesToAllYesNoCancel.
	''' </summary>
	Private Sub frmMsg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Top = topPos 'y
		Me.Left = leftPos 'x
	End Sub
End Class
