' Builds and tears down this MDI child form and declares the controls it exposes. The constructor
' creates the controls, attaches the form to mdiDendro, shows that parent, and only then runs
' Form_Initialize_Renamed. Dispose runs Form_Terminate_Renamed once on managed disposal, then
' frees the component container, and always hands off to the base form.
Imports common
Imports dntCtrls2k

Partial Friend Class frmSample
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' The base Form constructor must run before InitializeComponent creates the controls and
        ' adds them to the form.
        MyBase.New()
        InitializeComponent()
        ' Assigning MdiParent requires mdiDendro to be a form with IsMdiContainer set; otherwise
        ' Windows Forms throws an ArgumentException here.
        Me.MdiParent = mdiDendro
        mdiDendro.Show()
        ' This runs last, so the controls already exist and the form already has its parent when
        ' the initialization code touches them.
        Call Form_Initialize_Renamed()
    End Sub

    Private terminated As Boolean 'set once Form_Terminate_Renamed has run
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' When Disposing is False, as on the finalizer path, this block is skipped, so neither the
        ' terminate routine nor the component container is touched.
        If Disposing Then
            ' The terminated flag makes Form_Terminate_Renamed run at most once, even if Dispose(True) is
            ' called repeatedly.
            If Not terminated Then
                Call Form_Terminate_Renamed()
                ' The flag is set only after the call returns. If Form_Terminate_Renamed throws,
                ' the flag stays False, and a later Dispose(True) would run it again.
                terminated = True
            End If

            ' components is Nothing when the form holds no non-visual components, so the check
            ' avoids a NullReferenceException.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base class is called for both True and False, so the window handle and child
        ' controls are always released.
        MyBase.Dispose(Disposing)
    End Sub

    ''' <summary>
    ''' Each WithEvents field lets a Handles clause bind to its control's events. Every field here
    ''' stays Nothing until it is assigned, so handlers bind only once the control exists.
    ''' </summary>
    Public WithEvents cmdCreateAComment As System.Windows.Forms.Button
    Public WithEvents chkYounger As System.Windows.Forms.CheckBox
    Public WithEvents cmdDoKorr As System.Windows.Forms.Button
    Public WithEvents txtDecHeader As System.Windows.Forms.TextBox
    Public WithEvents cmdSetRef As System.Windows.Forms.Button
    Public WithEvents txtReport As System.Windows.Forms.TextBox
    Public WithEvents cmdAddToCollection As System.Windows.Forms.Button
    Public WithEvents cmdDoShBlock As System.Windows.Forms.Button
    Public WithEvents cmdDoBlock As System.Windows.Forms.Button
    Public WithEvents cmdDoSBlock As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents frCorr As System.Windows.Forms.GroupBox
    Public WithEvents cmdClearReport As System.Windows.Forms.Button
    Public WithEvents cmdDate As System.Windows.Forms.Button
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents lblScaleInfo As System.Windows.Forms.Label
    Public WithEvents lbl_isOffset As System.Windows.Forms.Label
    Public WithEvents lblReference As System.Windows.Forms.Label
    Public WithEvents lblOlderTimes As System.Windows.Forms.Label
    Public WithEvents lblTransforminfo As System.Windows.Forms.Label
    Public WithEvents chkIndividualWidthScaling As System.Windows.Forms.CheckBox
    Public WithEvents chkShowMeanV As System.Windows.Forms.CheckBox
    Public WithEvents chkShowStdDev As System.Windows.Forms.CheckBox
    Public WithEvents chkShowRefStdDev As System.Windows.Forms.CheckBox
    Public WithEvents chkShowRefMeanV As System.Windows.Forms.CheckBox
    Public WithEvents chkReverseRingNumbers As System.Windows.Forms.CheckBox
    Public WithEvents fraRWDisplay As System.Windows.Forms.GroupBox
    Public WithEvents prgbarCrossDiag As System.Windows.Forms.ProgressBar
    Public WithEvents HScroller As System.Windows.Forms.HScrollBar
    Public WithEvents cmdTimeScale1 As System.Windows.Forms.Button
    Public WithEvents cmdTimeScale0 As System.Windows.Forms.Button
    Public WithEvents cmdUp As System.Windows.Forms.Button
    Public WithEvents cmdDown As System.Windows.Forms.Button
    Public WithEvents cmdSetRef2 As System.Windows.Forms.Button
    ''' <summary>
    ''' System.Windows.Forms.Timer raises Tick on the UI thread, so its handler can read and change
    ''' these controls directly.
    ''' </summary>
    Public WithEvents timCmdTick As System.Windows.Forms.Timer
    Public WithEvents chkNoYearNumbers As System.Windows.Forms.CheckBox
    Public WithEvents chkUseCurrentOffset As System.Windows.Forms.CheckBox
    Public WithEvents cmdShowCorr As System.Windows.Forms.Button
    Public WithEvents cmdCalcNew As System.Windows.Forms.Button
    Public WithEvents chkCorrAndTTestFunc As System.Windows.Forms.CheckBox
    Public WithEvents optBlockwise As System.Windows.Forms.RadioButton
    Public WithEvents optTTestFunc As System.Windows.Forms.RadioButton
    Public WithEvents optCCFunc As System.Windows.Forms.RadioButton
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents fraCrossFunc As System.Windows.Forms.GroupBox
    Public WithEvents cmdFitToScreen As System.Windows.Forms.Button
    Public WithEvents txtCoorInfo As System.Windows.Forms.TextBox
    Public WithEvents VScroller As System.Windows.Forms.VScrollBar
    Public WithEvents chkPlotNormalizedCurves As System.Windows.Forms.CheckBox
    Public WithEvents Label6 As System.Windows.Forms.Label
#End Region
End Class
