' Shows a modal message with OK or OK/Cancel buttons and returns the button chosen, optionally
' letting the user hide a given message for the rest of the day. Box sets the message, style and
' reply fields before calling ShowDialog, the Load handler reads them to size and place the
' controls, and the click handlers set Reply before closing.
Option Strict Off
Option Explicit On
Friend Class frmMsg
    Inherits System.Windows.Forms.Form
	
    Dim pButtons As MsgBoxStyle
    Dim ShowAgainMsg As Boolean
    Dim Reply As MsgBoxResult
    Dim asMsg As String
	
    Dim asMsgType As CooRparameters.pNameT
	
    Function Box(ByRef Msg As String, ByRef MsgType As CooRparameters.pNameT, ByRef buttons As MsgBoxStyle) As MsgBoxResult
        Dim pvalue As String
        Dim showAgain As Boolean = True
		
        asMsgType = MsgType
        ' With eNULL no date parameter is read or written and the checkbox stays hidden.
        ShowAgainMsg = (MsgType <> CooRparameters.pNameT.eNULL)
        Reply = MsgBoxResult.Ok
        If ShowAgainMsg Then
			pvalue = getParameter(asMsgType)
            If pvalue = "" Then
                showAgain = True
            Else
                Try
                    ' The message is skipped only when the stored date equals today; an unparsable
                    ' value lands in Catch and shows it.
                    showAgain = (CDate(pvalue) <> Today)
                Catch
                    showAgain = True
                End Try
            End If
        End If
        If showAgain Then
            pButtons = buttons
            asMsg = Msg
            ' Closing the window without a button counts as Cancel when Cancel is offered.
            If buttons <> MsgBoxStyle.OkOnly Then Reply = MsgBoxResult.Cancel
            Me.ShowDialog()
        End If
        ' When the dialog is skipped, Reply stays Ok, even for OK/Cancel styles.
        Box = Reply
    End Function
	
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Reply = MsgBoxResult.Cancel
        Me.Close()
    End Sub
	
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Reply = MsgBoxResult.Ok
        If ShowAgainMsg And chkDoNotShowAgain.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' Box compares this date on later calls; Cancel never stores it.
            setParameter(asMsgType, CStr(Today), True)
        End If
        Me.Close()
    End Sub
	
    Private Sub frmMsg_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Space As Single
        Dim ChkTop As Single
        Dim FormBottom As Integer
		
        lblTxt.Left = 20
        lblTxt.Text = asMsg
        ' A 300-wide label gives max(230, 330) = 330, widened further if the checkbox's right edge
        ' plus 10 is larger.
        Space = System.Math.Max(230, lblTxt.Width + 30)
        Space = System.Math.Max(Space, chkDoNotShowAgain.Width + chkDoNotShowAgain.Left + 10)
        
        Me.Width = Space
        lblTxt.Top = 20
        lblTxt.Left = (Space - lblTxt.Width) / 2
        ChkTop = lblTxt.Top + lblTxt.Height + 10
        If ShowAgainMsg Then
            With chkDoNotShowAgain
                .Visible = True
                .Top = ChkTop
                .Left = 20
                ChkTop = ChkTop + .Height + 10
            End With
        End If
        cmdOK.Top = ChkTop
        cmdCancel.Top = cmdOK.Top
        FormBottom = cmdOK.Top + cmdOK.Height + 15
        Me.Height = Math.Max(130, Mathlib.properFormHeight(Me, FormBottom))
        If pButtons = MsgBoxStyle.OkOnly Then
            cmdOK.Left = (Space - cmdOK.Width) / 2
            cmdCancel.Visible = False
        Else
            ' With Space 330, OK ends at 158 and Cancel starts at 172, leaving 14 around the
            ' middle.
            cmdOK.Left = (Space / 2 - cmdOK.Width - 7)
            cmdCancel.Left = (Space / 2 + 7)
        End If
        ' Uses the final Width and Height, so this must follow the sizing above.
        Me.Left = frmMain.Left + (frmMain.Width - Me.Width) / 2
        Me.Top = frmMain.Top + (frmMain.Height - Me.Height) / 2
    End Sub
End Class
