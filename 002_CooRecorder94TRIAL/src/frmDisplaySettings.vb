' Edits the global display settings for drawn points: five point-type colors, showing order
' numbers and labels, their font sizes and boldness, and bolded point marks. Load snapshots the
' globals and fills the controls. After that, every control change runs updateColors, which copies
' the controls into the globals through exportSettings and repaints frmMain while an image is
' open. Colors are picked in a colorChooser2Extended, whose updateCustomer hook previews each
' color live through updateColors(Color) and the shared currentIndexBeingUpdated and lblColors. OK
' keeps the exported values, Cancel writes the snapshot back, Restore and Standard refill the
' controls, and Save exports and saves to the parameter files.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports WindowsControlLibraryCybis1

Friend Class frmDisplaySettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Snapshot taken by CopyOldSettings on load and written back by restoreOldSettings on Cancel;
    ''' fonts and the five colors are held together as the one string from currentFontInfo.
    ''' </summary>
    Private oldShowOrder As Boolean
    Private oldShowPointLabels As Boolean
    Private oldFontSettings As String

    ''' <summary>
    ''' Stays False until Load has filled the controls, and is dropped briefly by cmdRestore_Click;
    ''' while False the change handlers export nothing, so half-filled controls never reach the
    ''' globals.
    ''' </summary>
    Dim IAmLoaded As Boolean = False

    Private oldBoldedPointMarks As Boolean = False

    ''' <summary>
    ''' Index into lblColors of the color the chooser is editing; -1, set by doSettings, makes live
    ''' updates from the chooser do nothing.
    ''' </summary>
    Private currentIndexBeingUpdated As Integer = -1

    ''' <summary>
    ''' Filled by selectlblColor with index 0 to 4 matching lblColor0 to lblColor4;
    ''' updateColors(Color) relies on it being filled before any live update arrives.
    ''' </summary>
    Private lblColors(4) As System.Windows.Forms.Label

    ''' <summary>
    ''' Chooser whose updateCustomer hook forwards each color picked to the default form instance,
    ''' giving a live preview before the chooser closes.
    ''' </summary>
    Private Class colorChooser2Extended
        Inherits ColorChooser2

        Public Overrides Sub updateCustomer()
            My.Forms.frmDisplaySettings.updateColors(Me.Color)
        End Sub

    End Class

    ''' <summary>
    ''' Live preview entry: paints the label being edited, then exports and repaints, but only after
    ''' Load, with an image open and a label chosen.
    ''' </summary>
    Public Sub updateColors(ByVal newcolor As System.Drawing.Color)

        'could be called recursively when frmmain.repaint is triggered

        Static internalrecursion As Boolean = False

        If internalrecursion Then

            Exit Sub

        Else

            ' Set before any work so a nested call made while frmMain repaints returns at once; it
            ' is cleared at the end so the next update can run.
            internalrecursion = True

        End If
        If IAmLoaded AndAlso (CooRparameters.imageLoaded And currentIndexBeingUpdated >= 0) Then

            lblColors(currentIndexBeingUpdated).BackColor = newcolor
            updateColors()

        End If

        internalrecursion = False

    End Sub

    ''' <summary>
    ''' Shared by every change handler: copies the controls into the globals and repaints the main
    ''' window, only after Load and only with an image open.
    ''' </summary>
    Public Sub updateColors()
        If IAmLoaded Then
            If CooRparameters.imageLoaded Then
                exportSettings()
                frmMain.repaint()
            End If
        End If
    End Sub

    Private Sub frmDisplaySettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        CopyOldSettings()

        displayStatus()

        ' With an image open the form sits at the top-left corner; otherwise it is centred
        ' horizontally and put a third of the way down, e.g. a 1080-pixel screen and a 300-pixel
        ' form give Top = 260.
        If CooRparameters.imageLoaded Then
            Top = 7
            Left = 0
        Else
            Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height) / 3
            Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2
        End If

        ' Set last, since displayStatus fires the change handlers and these must not export while
        ' the controls are being filled.
        IAmLoaded = True
    End Sub

    Private Sub CopyOldSettings()
        oldShowOrder = p_showorder
        oldShowPointLabels = p_showPointLabels
        oldFontSettings = currentFontInfo()
        oldBoldedPointMarks = p_boldedPointMarks
    End Sub

    Private Sub restoreOldSettings()
        p_showorder = oldShowOrder
        p_showPointLabels = oldShowPointLabels
        distributeFontSettings(oldFontSettings)
        p_boldedPointMarks = oldBoldedPointMarks
    End Sub

    ''' <summary>
    ''' Clears the color index, shows the form modally, then repaints the main window so it reflects
    ''' whatever OK, Cancel or the live updates left in the globals.
    ''' </summary>
    Public Sub doSettings()

        currentIndexBeingUpdated = -1

        ShowDialog()

        frmMain.repaint()

    End Sub

    Private Sub exportSettings()

        ' Check boxes go straight to the globals; fonts and colors go only when both size boxes
        ' pass isDigits, so a half-typed size leaves the previous font and color settings in
        ' place.
        p_showorder = chkNumber.CheckState = System.Windows.Forms.CheckState.Checked
        p_showPointLabels = chkLabels.CheckState = System.Windows.Forms.CheckState.Checked
        p_boldedPointMarks = chkBoldedPointMarks.Checked

        Dim okFontSize1 As Boolean = isDigits(txtNumFontSize.Text)
        Dim okFontSize2 As Boolean = isDigits(txtLblFontSize.Text)

        If okFontSize1 And okFontSize2 Then

            ' Colors are passed as OLE color integers in the order standard, disabled, season
            ' wood, mark, vertical line, the same order displayStatus reads them.
            takeFontSettings(txtNumFontSize.Text, chkNumFontBold.Checked, txtLblFontSize.Text, chklblFontBold.Checked, System.Drawing.ColorTranslator.ToOle(Me.lblColor0.BackColor), System.Drawing.ColorTranslator.ToOle(Me.lblColor1.BackColor), System.Drawing.ColorTranslator.ToOle(Me.lblColor2.BackColor), System.Drawing.ColorTranslator.ToOle(Me.lblColor3.BackColor), System.Drawing.ColorTranslator.ToOle(Me.lblColor4.BackColor))

        End If

        takeBoldedPointMarking(chkBoldedPointMarks.Checked)

    End Sub

    Private Sub cmdRestore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRestore.Click

        ' Exports are held off until every control shows the restored settings.
        IAmLoaded = False
        restoreFontSettings()
        displayStatus()
        IAmLoaded = True
        ' Once the controls are refilled, one export and repaint pushes the restored values out.
        updateColors()

    End Sub

    Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click

        exportSettings()
        transferFontSettings()

        saveParam("") 'ensures that even the last datapoint color is secured in the param files.

    End Sub

    Private Sub cmdStdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStdSet.Click

        ' With an image open, each control change here already exports and repaints through the
        ' change handlers; the final call makes sure the globals take the full standard set even
        ' with no image open, where updateColors does nothing.
        setStdStatus()

        exportSettings()

    End Sub

    Private Sub displayStatus()

        lblColor0.BackColor = use_Color(ePointTypeT.eSTDPNT)
        lblColor1.BackColor = use_Color(ePointTypeT.eDISABLEPNT)
        lblColor2.BackColor = use_Color(ePointTypeT.eSEASONWOODPNT)
        lblColor3.BackColor = use_Color(ePointTypeT.eMARKPNT)
        lblColor4.BackColor = use_Color(ePointTypeT.eVERTICALLINE)

        chkNumber.CheckState = IIf(p_showorder, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        chkLabels.CheckState = IIf(p_showPointLabels, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)

        ' Each setter moves the scroll bar and the text box together.
        setNumFontSize(use_NumFontSize())
        chkNumFontBold.CheckState = IIf(use_NumFontBold(), System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)

        setLblFontSize(use_LblFontSize())
        chklblFontBold.CheckState = IIf(use_LblFontBold(), System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)

        chkBoldedPointMarks.Checked = p_boldedPointMarks

    End Sub

    ''' <summary>
    ''' Defaults are black, red, green, black, green; numbers and labels on; sizes 8 and 10; nothing
    ''' bold. Only the controls change here.
    ''' </summary>
    Private Sub setStdStatus()

        lblColor0.BackColor = System.Drawing.Color.Black
        lblColor1.BackColor = System.Drawing.Color.Red
        lblColor2.BackColor = System.Drawing.Color.Green
        lblColor3.BackColor = System.Drawing.Color.Black
        lblColor4.BackColor = System.Drawing.Color.Green

        chkNumber.CheckState = System.Windows.Forms.CheckState.Checked
        chkLabels.CheckState = System.Windows.Forms.CheckState.Checked

        setNumFontSize(8)
        chkNumFontBold.CheckState = System.Windows.Forms.CheckState.Unchecked

        setLblFontSize(10)
        chklblFontBold.CheckState = System.Windows.Forms.CheckState.Unchecked

        chkBoldedPointMarks.CheckState = System.Windows.Forms.CheckState.Unchecked

    End Sub

    Private Sub selectlblColor(ByVal index As Integer)

        On Error GoTo SelError

        Dim MaFenetre As colorChooser2Extended = Nothing

        Dim tempColor As System.Drawing.Color

        Dim OldColor As System.Drawing.Color

        Dim theColorDialog As System.Windows.Forms.ColorDialog = Nothing

        Dim lblColtxts(4) As System.Windows.Forms.Label

        ' Set before the chooser opens so its live updates land on this label.
        currentIndexBeingUpdated = index

        OldColor = lblColtxt0.BackColor

        lblColors(0) = lblColor0
        lblColors(1) = lblColor1
        lblColors(2) = lblColor2
        lblColors(3) = lblColor3
        lblColors(4) = lblColor4

        lblColtxts(0) = lblColtxt0
        lblColtxts(1) = lblColtxt1
        lblColtxts(2) = lblColtxt2
        lblColtxts(3) = lblColtxt3
        lblColtxts(4) = lblColtxt4

        ' The matching text label shows white while the chooser is open and is set back to
        ' OldColor below.
        lblColtxts(index).BackColor = System.Drawing.Color.White

        MaFenetre = New colorChooser2Extended

        tempColor = lblColors(index).BackColor

        MaFenetre.Color = tempColor

        If MaFenetre.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

            lblColors(index).BackColor = MaFenetre.Color

        Else

            ' Puts back the starting color, since live previews may have changed the label while
            ' the chooser was open.
            lblColors(index).BackColor = tempColor

        End If

        exportSettings()

' Reached by fall-through as well as by error, so the highlight is reset and the chooser disposed
' on both paths.
SelError:

        lblColtxts(index).BackColor = OldColor

        If Not theColorDialog Is Nothing Then
            theColorDialog.Dispose()
        End If

        If Not MaFenetre Is Nothing Then
            MaFenetre.Dispose()
        End If

        Exit Sub

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        ' Any error in export or close jumps to the end and is dropped.
        On Error GoTo hell_break_loose

        exportSettings()

        Me.Close()

hell_break_loose:

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click

        On Error GoTo better_break

        ' Writes back the snapshot from Load, undoing the live previews the globals got while the
        ' form was open.
        restoreOldSettings()

        Me.Close()

better_break:

    End Sub

    Private Sub lblColor0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblColor0.Click
        Call selectlblColor(0)
    End Sub

    Private Sub lblColor1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblColor1.Click
        Call selectlblColor(1)
    End Sub

    Private Sub lblColor2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblColor2.Click
        Call selectlblColor(2)
    End Sub

    Private Sub lblColor3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblColor3.Click
        Call selectlblColor(3)
    End Sub

    Private Sub lblColor4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblColor4.Click
        Call selectlblColor(4)
    End Sub

    ''' <summary>
    ''' Clicking the text beside a swatch opens the chooser for that swatch.
    ''' </summary>
    Private Sub lblColtxt0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblColtxt0.Click
        lblColor0_Click(sender, e)
    End Sub

    Private Sub lblColtxt1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblColtxt1.Click
        lblColor1_Click(sender, e)
    End Sub

    Private Sub lblColtxt2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblColtxt2.Click
        lblColor2_Click(sender, e)
    End Sub

    Private Sub lblColtxt3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblColtxt3.Click
        lblColor3_Click(sender, e)
    End Sub

    Private Sub lblColtxt4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblColtxt4.Click
        lblColor4_Click(sender, e)
    End Sub

    ''' <summary>
    ''' One handler for all five check boxes; each toggle exports and repaints at once.
    ''' </summary>
    Private Sub chkNumFontBold_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chklblFontBold.CheckedChanged, chkNumber.CheckedChanged, chkNumFontBold.CheckedChanged, chkLabels.CheckedChanged, chkBoldedPointMarks.CheckedChanged
        updateColors()
    End Sub

    Private Sub scrNumFontSize_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles scrNumFontSize.Scroll

        With scrNumFontSize

            ' The scroll bar runs inverted: size = Maximum + Minimum - Value. With Minimum 1 and
            ' Maximum 50, Value 42 gives 9, so a lower Value means a larger size.
            txtNumFontSize.Text = 0 - .Value + .Maximum + .Minimum

        End With

    End Sub

    Private Sub scrLblFontSize_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles scrLblFontSize.Scroll

        With scrLblFontSize

            txtLblFontSize.Text = 0 - .Value + .Maximum + .Minimum

        End With

    End Sub

    Private Sub setNumFontSize(ByVal size As Integer)

        With scrNumFontSize

            ' Same formula solved for Value, so it is its own inverse: size 9 with Minimum 1 and
            ' Maximum 50 gives Value 42. A size outside Minimum to Maximum puts Value out of range
            ' and the scroll bar throws.
            .Value = 0 - size + .Maximum + .Minimum

        End With

        ' Setting the text fires TextChanged, which exports and repaints unless IAmLoaded is
        ' False.
        txtNumFontSize.Text = size.ToString

    End Sub


    Private Sub setLblFontSize(ByVal size As Integer)

        With scrLblFontSize

            .Value = 0 - size + .Maximum + .Minimum

        End With

        txtLblFontSize.Text = size.ToString

    End Sub

    ''' <summary>
    ''' Typing a size exports at once; exportSettings skips the font and color part while either box
    ''' holds non-digits.
    ''' </summary>
    Private Sub txtNumFontSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumFontSize.TextChanged
        updateColors()
    End Sub

    Private Sub txtLblFontSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLblFontSize.TextChanged
        updateColors()
    End Sub

End Class
