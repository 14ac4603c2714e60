' Edits the program's technical flags (avoid empty reports, enhanced reading, debug tools) and the
' news-file and web-server values held by frmAbout. A caller runs chgSettings, which snapshots the
' global flags, fills the controls and shows the form modally. OK copies the controls back into
' the globals and frmAbout, then persists them through setParameter. Cancel or closing the window
' restores the snapshot instead. pickupParameters loads the saved flags at startup.
Option Strict Off
Option Explicit On
Friend Class frmTechSettings
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Snapshot taken by chgSettings, written back by closeDown when the dialog is left without OK.
    ''' </summary>
    Private oldAvoidEmptyReports As Boolean
    Private oldEnableDebugTools As Boolean
    Private oldEnableEnhancedReading As Boolean
    ''' <summary>
    ''' True from Load until OK or the first closeDown, so the snapshot is restored at most once.
    ''' </summary>
    Private IAmLoaded As Boolean


    Private Sub frmTechSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IAmLoaded = True
    End Sub

    Public Sub set_Defaults()

        p_avoidEmptyReports = False
        p_enableDebugTools = False
        p_enableEnhancedReading = True

        'ALWAYS set this back!
        frmAbout.setNewsFile("")
        frmAbout.setWebServer("")

    End Sub

    Public Sub pickupParameters()
        Dim paramValue As String

        ' Any error jumps to L0, leaving the remaining flags unchanged.
        On Error GoTo L0


        ' An empty value keeps the current flag; "T" gives True and any other text gives False.
        ' The debug-tools flag is not read here.
        paramValue = getParameter(pNameT.eAVOIDEMPTYREPORTS)
        If paramValue <> "" Then
            p_avoidEmptyReports = (paramValue = "T")
        End If

        paramValue = getParameter(pNameT.eENABLEENHANCEDREADING)
        If paramValue <> "" Then
            p_enableEnhancedReading = (paramValue = "T")
        End If

L0:

    End Sub

    Private Sub updateParameters()

        ' Flags are stored as "T"/"F", the form pickupParameters parses.
        setParameter(pNameT.eAVOIDEMPTYREPORTS, IIf(p_avoidEmptyReports, "T", "F").ToString, False)
        setParameter(pNameT.eENABLEENHANCEDREADING, IIf(p_enableEnhancedReading, "T", "F").ToString, True)

        If Me.chkEnableDebugTools.Checked Then
            frmAbout.setNewsFile(txtNewsFileName.Text)
        End If

    End Sub

    Public Sub chgSettings()

        oldAvoidEmptyReports = p_avoidEmptyReports
        oldEnableDebugTools = p_enableDebugTools
        oldEnableEnhancedReading = p_enableEnhancedReading

        updateFrameValues()

        ShowDialog()

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        ' The Close that follows raises FormClosing, whose closeDown then does nothing because
        ' IAmLoaded is already False.
        closeDown()
        Me.Close()

    End Sub

    Private Sub frmTechSettings_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        closeDown()

    End Sub

    Private Sub closeDown()
        If IAmLoaded Then

            p_avoidEmptyReports = oldAvoidEmptyReports
            p_enableEnhancedReading = oldEnableEnhancedReading
            p_enableDebugTools = oldEnableDebugTools

            IAmLoaded = False

        End If

    End Sub

    Private Sub updateFrameValues()

        chkAvoidEmptyReports.CheckState = IIf(p_avoidEmptyReports, CheckState.Checked, CheckState.Unchecked)
        chkEnableEnhancedReading.CheckState = IIf(p_enableEnhancedReading, CheckState.Checked, CheckState.Unchecked)
        chkEnableDebugTools.CheckState = IIf(p_enableDebugTools, CheckState.Checked, CheckState.Unchecked)

        txtNewsFileName.Text = frmAbout.NewsFile
        txtWebServer.Text = frmAbout.webServer

    End Sub

    Private Sub cmdDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefault.Click

        ' Defaults go straight into the globals; a later Cancel puts the flags back from the
        ' snapshot.
        set_Defaults()
        updateFrameValues()

    End Sub

    Private Function getFrameSettings() As Boolean

        p_avoidEmptyReports = (chkAvoidEmptyReports.CheckState = CheckState.Checked)
        p_enableEnhancedReading = (chkEnableEnhancedReading.CheckState = CheckState.Checked)
        p_enableDebugTools = (chkEnableDebugTools.CheckState = CheckState.Checked)

        ' Trimmed, so " x " is stored as "x".
        frmAbout.setNewsFile(Trim(txtNewsFileName.Text))
        frmAbout.setWebServer(Trim(txtWebServer.Text))

        Return True

    End Function

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        If getFrameSettings() Then

            updateParameters()

            ' Cleared before Close so the FormClosing handler does not undo the values just saved.
            IAmLoaded = False
            Me.Close()

        End If

    End Sub
End Class
