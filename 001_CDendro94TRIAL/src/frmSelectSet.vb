''' <summary>
''' Provides a tool window of radio buttons, one for each displayed selector that may show a
''' normalized curve, plus the one named "GLK". Ticking a button sets p_sortBy to that selector's
''' index and has mdiDendro refresh samples with recalculated correlations and re-enable menus. The
''' window position lives in shared fields that survive between instances. It is saved when the form
''' is moved or closed, and clamped to the primary screen's working area before the form is shown.
''' The moving flag keeps code-driven moves from being recorded. showSelectSet restores and
''' activates a loaded form, or otherwise shows it owned by mdiDendro.
''' </summary>
Public Class frmSelectSet
    ''' <summary>
    ''' Set True on Load and False on FormClosed. showSelectSet uses it to decide between activating
    ''' the form and showing it.
    ''' </summary>
    Private _IAmLoaded As Boolean = False

    Private moving As Boolean = False
    ''' <summary>
    ''' Indexed by selector index. Entries stay Nothing for selectors that get no button.
    ''' </summary>
    Private radioButtons() As RadioButton
    ''' <summary>
    ''' Shared so the position outlives the form. By default it starts three quarters of the way
    ''' across mdiDendro.
    ''' </summary>
    Public Shared lastLeftPos As Integer = 3 * mdiDendro.Width / 4
    Public Shared lastTopPos As Integer = 450

    Public Function IAmLoaded()
        Return _IAmLoaded
    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmTTestCalc_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        _IAmLoaded = False
    End Sub

    Private Sub frmTTestCalc_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' save the last pos as this form is closing
        lastTopPos = Me.Top
        lastLeftPos = Me.Left

    End Sub

    Private Sub frmSelectSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim y As Integer = 15
        Dim x As Integer = 0


        Dim rd As RadioButton = Nothing
        Dim cnt As Integer

        ReDim radioButtons(0 To p_maxSelectorIndex)

        Dim i As Integer
        cnt = 0

        moving = True
        Me.Top = lastTopPos
        Me.Left = lastLeftPos
        moving = False

        _IAmLoaded = True

        ' Sized p_maxSelectorIndex + 1 so each button's slot matches its selector index.
        ReDim radioButtons(0 To p_maxSelectorIndex)
        For i = 0 To p_maxSelectorIndex
            ' bin numbers start by 0

            If (selectorsGlobal(i).mayShowNormalizedCurve And selectorsGlobal(i).display) OrElse selectorsGlobal(i).name = "GLK" Then
                rd = New RadioButton
                radioButtons(i) = rd
                With rd
                    grpNormalizedSelect.Controls.Add(rd)
                    .Text = selectorsGlobal(i).nameLong
                    .Left = 7
                    .Top = y
                    .AutoSize = True
                    ' y moves down by the button height plus 5, and x tracks the widest right edge
                    ' to size the group box.
                    y += .Height + 5
                    .Tag = i
                    x = Math.Max(x, .Left + .Width)
                    ' The current sort choice is pre-checked before AddHandler, so this initial
                    ' tick does not trigger a refresh.
                    If p_sortBy = i Then
                        .Checked = True
                    End If
                End With
                AddHandler rd.CheckedChanged, AddressOf rd_CheckedChanged

                cnt += 1
            End If
        Next

        With grpNormalizedSelect
            .Left = 7
            .Width = x + 10
            .Height = y + 5
            btnClose.Top = .Top + .Height + 5
            btnClose.Left = .Left + .Width - btnClose.Width

            ' The form is sized to fit the group box and buttons plus the frame border and
            ' caption.
            Me.Width = .Left + .Width + 10 + 2 * SystemInformation.FrameBorderSize.Width
            Me.Height = SystemInformation.CaptionHeight + btnClose.Top + btnClose.Height + 15 + SystemInformation.FrameBorderSize.Height

            btnDoMinimize.Top = btnClose.Top
            btnDoMinimize.Left = .Left

        End With

        ' No selector qualified, so the window closes straight after warning the user.
        If cnt = 0 Then
            MsgBox("No curves to display." & vbNewLine & "Check your settings for normalizations!")
            Me.Close()
        End If

    End Sub

    Private Sub rd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer

        ' CheckedChanged fires for both the button losing and the button gaining the tick. Acting
        ' only on the checked sender refreshes once per change.
        If CType(sender, RadioButton).Checked Then
            For i = 0 To p_maxSelectorIndex
                If Not radioButtons(i) Is Nothing Then
                    If radioButtons(i).Checked Then
                        p_sortBy = i
                        mdiDendro.refreshSamplesWithRecalcCorr()
                        mdiDendro.enableMenues()
                    End If
                End If
            Next
        End If

    End Sub

    Public Sub showSelectSet()
        If _IAmLoaded Then
            If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal

            ' The saved position is clamped before it is applied, so the window cannot open off
            ' screen.
            calcPositionAsVisible()

            moving = True

            Me.Top = lastTopPos
            Me.Left = lastLeftPos


            moving = False

            Me.Activate()
        Else
            calcPositionAsVisible()

            Me.Owner = mdiDendro
            Me.Show()
        End If

    End Sub
    Private Sub calcPositionAsVisible()
        lastLeftPos = Math.Max(0, lastLeftPos)
        ' Example: with a working-area width of 1920 and a form 300 wide, left is kept within 0 to
        ' 1620.
        lastLeftPos = Math.Min(lastLeftPos, Screen.PrimaryScreen.WorkingArea.Width - Me.Width)

        lastTopPos = Math.Max(0, lastTopPos)
        lastTopPos = Math.Min(lastTopPos, Screen.PrimaryScreen.WorkingArea.Height - Me.Height)
    End Sub
    Private Sub frmSelectSet_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        ' Only moves made by the user after Load are remembered.
        If _IAmLoaded And Not moving Then
            lastTopPos = Me.Top
            lastLeftPos = Me.Left
        End If
    End Sub

    Private Sub btnDoMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDoMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

End Class
