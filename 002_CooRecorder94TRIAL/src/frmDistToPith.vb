''' <summary>
''' A dialog that shows the current distance to pith, with years to pith when set, and lets the user
''' keep it with OK, remove it, or set it to zero. It opens either directly through
''' defineDistanceToPith or through insteadDefineDistanceToPithByRemind, which sets
''' doingRemindOperation around the same call. Load and FormClosing read that flag to switch to
''' reminder wording and to honour the never-remind checkbox. Load records whether a distance was
''' defined and clears pressedOK; only the OK handler sets pressedOK, which the remind path returns
''' once the modal dialog ends.
''' </summary>
Friend Class frmDistToPith
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Snapshot taken in Load, so that Remove marks the data changed only when the defined state
    ''' actually flips.
    ''' </summary>
    Dim wasDistToPithDefined As Boolean

    Dim doingRemindOperation As Boolean = False
    Dim pressedOK As Boolean = False
    ' -----------------------------------------------------------------------------
    Public Sub New()
        ' -----------------------------------------------------------------------------

        InitializeComponent()

        ' The zero button is wired here with AddHandler, while the other buttons use Handles
        ' clauses.
        AddHandler cmdSetDistanceToPithToZero.Click, AddressOf cmdSetDistanceToPithToZero_Click
    End Sub
    ' -----------------------------------------------------------------------------
    Public Sub defineDistanceToPith()
        ' -----------------------------------------------------------------------------

        Dim tmp As String = DataBox.decHeader("DistanceToPith", False)
        Dim tmp2 As String = DataBox.decHeader("YearsToPith", False)

        Dim tmp3 As String = ""

        ' The wording follows the defined flag rather than the header text, and years to pith are
        ' appended only when that header is not empty.
        If DataBox.distanceToPithDefined() Then
            tmp3 = "Distance to pith set to " & tmp & " mm"

            If tmp2 <> "" Then
                tmp3 = tmp3 & "    Years to pith = " & tmp2
            End If

        Else
            tmp3 = "Distance to pith UNDEFINED!"
        End If

        lblCurrentDistance.Text = tmp3

        ' Set all widhts per radius to pith = 0:
        frmMain.sampleTree.widthsToPithReset()

        ' ShowDialog blocks until a button or the window closes the form, so callers resume only
        ' after the user's choice has been applied.
        ShowDialog()
    End Sub
    ' -----------------------------------------------------------------------------
    Public Function insteadDefineDistanceToPithByRemind() As Boolean
        ' -----------------------------------------------------------------------------

        insteadDefineDistanceToPithByRemind = False

        ' Prompts only when reminders are on and the DistanceToPith header is empty; otherwise the
        ' function returns False without showing the dialog.
        If p_remindOfDistToPith And DataBox.decHeader("DistanceToPith", False) = "" Then

            p_distanceToPithReminded = True

            ' Start defining distance to pith:

            doingRemindOperation = True
            ' The flag must be set before this call and cleared after it, because Load and
            ' FormClosing read it while the modal dialog runs.
            defineDistanceToPith()
            doingRemindOperation = False

            p_distanceToPithReminded = True

            ' Cancel, Remove and Set-to-zero leave pressedOK False, so only OK makes the caller
            ' see True.
            insteadDefineDistanceToPithByRemind = pressedOK

        End If

    End Function
    ' -----------------------------------------------------------------------------
    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ' -----------------------------------------------------------------------------

        pressedOK = True

        frmMain.distToPith_Setup()

        Me.Close()

    End Sub
    ' -----------------------------------------------------------------------------
    Private Sub btnRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRemove.Click
        ' -----------------------------------------------------------------------------

        DataBox.defineDistanceToPith(False)

        Me.Close()

        ' If no distance was defined before, removing it changes nothing and changedData stays
        ' untouched.
        If Me.wasDistToPithDefined <> DataBox.distanceToPithDefined() Then
            DataBox.changedData = True
        End If

    End Sub
    ' -----------------------------------------------------------------------------
    Private Sub cmdSetDistanceToPithToZero_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' -----------------------------------------------------------------------------
        ' The oldest point lies on the pith: a defined distance of 0 and no years to it.

        DataBox.decHeader.distanceToPith = 0
        DataBox.decHeader("YearsToPith") = ""
        DataBox.defineDistanceToPith(True)
        DataBox.changedData = True

        Me.Close()

    End Sub
    ' -----------------------------------------------------------------------------
    Private Sub frmDistToPith_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' -----------------------------------------------------------------------------

        If Me.doingRemindOperation Then

            ' In remind mode, ticking the checkbox turns reminders off and saves the parameters;
            ' saveParam runs only when the setting actually changes.
            If p_remindOfDistToPith And chkNeverRemindAgain.Checked Then
                p_remindOfDistToPith = False
                saveParam("")
            End If

        End If

    End Sub
    ' -----------------------------------------------------------------------------
    Private Sub frmDistToPith_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' -----------------------------------------------------------------------------

        If Me.doingRemindOperation Then
            Me.Text = "Reminding you to set Distance to pith..."

            ToolTip1.SetToolTip(btnCancel, "Click cancel to skip defining distance to pith but continue with saving the file.")
        Else
            Me.Text = "Set distance to pith"

            ToolTip1.SetToolTip(btnCancel, "Click cancel to skip defining distance to pith.")
        End If

        chkNeverRemindAgain.Checked = False
        ' The never-remind option is offered only in remind mode and starts unticked.
        chkNeverRemindAgain.Visible = Me.doingRemindOperation

        Me.wasDistToPithDefined = DataBox.distanceToPithDefined()

        pressedOK = False

    End Sub
End Class
