''' <summary>
''' Asks for the dating of a sample or a collection: whether it is dated, and the year of its
''' youngest ring. A plain dialog built in code.
''' </summary>
Friend Class frmDate
    Inherits System.Windows.Forms.Form

    Private chkDated As New CheckBox
    Private lblYear As New Label
    Private txtYear As New TextBox
    Private WithEvents cmdOK As New Button
    Private WithEvents cmdCancel As New Button
    Private pressedOK As Boolean

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(300, 110)
        chkDated.SetBounds(12, 12, 270, 20)
        chkDated.Text = "Dated"
        lblYear.SetBounds(12, 44, 150, 20)
        lblYear.Text = "Year of the youngest ring:"
        txtYear.SetBounds(170, 41, 112, 20)
        cmdOK.SetBounds(126, 76, 75, 25)
        cmdOK.Text = "OK"
        cmdCancel.SetBounds(207, 76, 75, 25)
        cmdCancel.Text = "Cancel"
        Me.Controls.AddRange(New Control() {chkDated, lblYear, txtYear, cmdOK, cmdCancel})
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    ''' <summary>
    ''' what names the dated object ("sample", "collection"). An undated object with a proposed
    ''' year opens at that year. On OK the dated flag and the year are written back and True is
    ''' returned; Cancel leaves both as they were.
    ''' </summary>
    Public Function getNewDating(ByRef dated As Boolean, ByRef yearDated As Integer, ByVal what As String, ByVal isProposed As Boolean) As Boolean
        Dim y As Integer
        Me.Text = "Set date of youngest ring of the " & what
        chkDated.Checked = dated
        txtYear.Text = IIf(dated Or isProposed, yearDated.ToString, "").ToString
        pressedOK = False
        Me.ShowDialog()
        If pressedOK Then
            dated = chkDated.Checked
            If Integer.TryParse(Trim(txtYear.Text), y) Then yearDated = y
        End If
        Return pressedOK
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim y As Integer
        ' A dated object needs a year; a year given must be a whole number.
        If (chkDated.Checked Or Trim(txtYear.Text) <> "") And Not Integer.TryParse(Trim(txtYear.Text), y) Then
            MsgBox("Give the year of the youngest ring as a whole number!")
            txtYear.Focus()
            Exit Sub
        End If
        pressedOK = True
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
