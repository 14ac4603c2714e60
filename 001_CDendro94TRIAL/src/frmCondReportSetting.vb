' Shows a modal dialog in which the user chooses how end years appear in the condensed report. The
' caller passes the current setting to selectCondensedReportSetting, which stores it, clears
' okSelected and shows the form. The Load handler then lays out the controls, checks the matching
' radio button and positions the form. OK and Cancel both save the position and close the form.
' Only after OK is the checked button turned back into a setting; otherwise the value passed in is
' returned.
Imports treelib.Constants

Friend Class frmCondReportSetting
	Inherits System.Windows.Forms.Form
	
    Dim condReportEndYearDisplay As treelib.CondReportEndYearDisplayT
	Dim okSelected As Boolean 'Returns true if the user selected OK
    ' defines the screen position
    Dim topPos As Integer = mdiDendro.Height \ 3
    Dim leftPos As Integer = (mdiDendro.Width - Me.Width) \ 2

    Private Sub frmCondReportSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' AndAlso stops dated from being read when refChain is Nothing, and the warning shows for
        ' a missing or undated reference.
        Dim referenceIsDated As Boolean = Not (mdiDendro.refChain Is Nothing) AndAlso mdiDendro.refChain.dated
        Me.lblDatingWarning.Visible = Not referenceIsDated
        ' With the warning hidden, each control sits 25 pixels higher, except cmdDefault, which
        ' moves up 15 pixels (140 to 125).
        If referenceIsDated Then
            ' deal with the extra information line
            Me.rdNoEndYear.Top = 15
            Me.rdEndYearColumn.Top = 40
            Me.rdEndYearIntervalColumn.Top = 65
            Me.rdEndYearIntervalExtendsComment.Top = 90
            Me.cmdDefault.Top = 125
        Else
            ' deal with the extra information line
            Me.rdNoEndYear.Top = 40
            Me.rdEndYearColumn.Top = 65
            Me.rdEndYearIntervalColumn.Top = 90
            Me.rdEndYearIntervalExtendsComment.Top = 115
            Me.cmdDefault.Top = 140
        End If
        Me.cmdOK.Top = Me.cmdDefault.Top
        Me.cmdCancel.Top = Me.cmdDefault.Top

        ' The form height follows the button row, so the dated layout is 15 pixels shorter than
        ' the undated one.
        Dim newHeight As Integer = System.Windows.Forms.SystemInformation.CaptionHeight + Me.cmdOK.Top + _
                                    Me.cmdOK.Height + 20 + System.Windows.Forms.SystemInformation.FrameBorderSize.Height
        Me.Height = newHeight

        ' set the current option
        Select Case Me.condReportEndYearDisplay
            Case treelib.CondReportEndYearDisplayT.eENDYEARINCOLUMN
                Me.rdEndYearColumn.Checked = True
            Case treelib.CondReportEndYearDisplayT.eENDYEARRINTERVALCOLUMN
                Me.rdEndYearIntervalColumn.Checked = True
            Case treelib.CondReportEndYearDisplayT.eENDYEARINTERVALEXTENDSCOMMENT
                Me.rdEndYearIntervalExtendsComment.Checked = True
            Case treelib.CondReportEndYearDisplayT.eNOENDYEAR
                Me.rdNoEndYear.Checked = True
        End Select
        Me.Left = leftPos
        Me.Top = topPos
    End Sub

    ''' <summary>
    ''' Pressing Cancel or closing the window any other way leaves okSelected False, so the original
    ''' setting is returned unchanged.
    ''' </summary>
    Public Function selectCondensedReportSetting(ByVal isCondReportEndYearDisplay As treelib.CondReportEndYearDisplayT) As treelib.CondReportEndYearDisplayT
        Me.condReportEndYearDisplay = isCondReportEndYearDisplay
        Me.okSelected = False
        ' display the form
        Me.ShowDialog()

        ' process result
        If Me.okSelected Then
            If Me.rdNoEndYear.Checked Then
                Return treelib.CondReportEndYearDisplayT.eNOENDYEAR
            ElseIf Me.rdEndYearColumn.Checked Then
                Return treelib.CondReportEndYearDisplayT.eENDYEARINCOLUMN
            ElseIf Me.rdEndYearIntervalColumn.Checked Then
                Return treelib.CondReportEndYearDisplayT.eENDYEARRINTERVALCOLUMN
            ElseIf Me.rdEndYearIntervalExtendsComment.Checked Then
                Return treelib.CondReportEndYearDisplayT.eENDYEARINTERVALEXTENDSCOMMENT
            End If
        Else
            Return isCondReportEndYearDisplay
        End If
    End Function

    Private Sub savePosition()
        topPos = Me.Top
        leftPos = Me.Left
    End Sub
	
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        savePosition()
        Me.Close()
    End Sub
	
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        savePosition()
        ' The flag is set before Close because ShowDialog returns once the form closes, and the
        ' caller reads the flag at that point.
        Me.okSelected = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Default only checks the end-year-in-column option, and nothing takes effect until OK is
    ''' pressed.
    ''' </summary>
    Private Sub cmdDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDefault.Click
        Me.rdEndYearColumn.Checked = True
    End Sub
End Class
