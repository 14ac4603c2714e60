' Holds the constructor, the disposal logic and the field declarations of the main MDI form.
' Construction builds the designer controls first and then runs the form's own initialization. The
' fields keep the menu items and timer the rest of the class handles by event, a growable registry
' of open child windows, file-dialog filter strings, and one shared post-string builder. That
' builder is given to the object that talks to the companion recorder program, so both work
' through the same instance.
Imports WindowsControlLibrarySyrenia1

Partial Class mdiDendro
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
        MDIForm_doInitialize()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call is made on both paths so the Form can release its window handle and its
        ' child controls.
        MyBase.Dispose(Disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets methods elsewhere in the class attach to these items with Handles clauses,
    ''' and assigning a new object to a field moves those handlers to it.
    ''' </summary>
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents mnuDecSel As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNone1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuWritePos As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWritePosAs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNone2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuWriteWidthAs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWriteDec1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNone3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSaveNorm As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSaveNormAs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNone4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuCloseAll As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnunone5 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSamples As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNewCollection As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNewCollectionFromDecadal As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNoneRwl1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuWriteFilLbl As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNoneRwl2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuNone8 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuCopyMembersToTarget As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCopyHeaderToTarget As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUncheckMembersAlsoInTargetCollec As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUncheckZeroSamples As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUncheckTooShortSamples As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUncheckNotHighEnoughCorr As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUncheckNotLowEnoughCorr As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUncheckTooLowOverlap As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUncheckHandling As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCommentsClear As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCommentCopyFilenames As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCommentInsert As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCommentHandling As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNone9 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuCollecReportSaveAs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOpenReport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNone10 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuCreateRefofDec As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCollections As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNMethod As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPlotWinSet As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFontset As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMoreSettings As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNoneS1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEnableCrossDatingQualityFunctions As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mSettings As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWindows As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBar1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEnterReg As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBar2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDoCancel As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip

    ''' <summary>
    ''' Starts with a single slot at index 0. registeredWindows counts the used slots and is the
    ''' index of the next free one, so after three registrations slots 0 to 2 are filled and it
    ''' equals 3.
    ''' </summary>
    Dim cWindows(0) As formInfoClass ' array of windows (uses clsInfo class, so as to provide name and id)
    Dim registeredWindows As Integer = 0 ' index following last entry in cWindows
    Dim _doingWindowsOperation As Boolean = False

    Dim mainBorderWidth As Integer = 1
    Dim mainTitleBarHeight As Integer = 32

    ''' <summary>
    ''' Friend so other code in the same assembly can change it. It starts False.
    ''' </summary>
    Friend allowKillAllWindows As Boolean = False

    ''' <summary>
    ''' In dialog filter syntax, entries alternate between a description and a pattern, separated by
    ''' "|", and several patterns inside one entry are separated by ";". Here FilterIndex 1 shows
    ''' all files and FilterIndex 2 shows the listed collection extensions.
    ''' </summary>
    Dim collectionFilter As String = "All Files (*.*)|*.*|Collection files (*.fil, *.dec, *.rwl, *.rwc, *.fh, *.txt, *.datc, *.dat) |*.fil;*.dec;*.rwl;*.rwc;*.fh;*.txt;*.dat"
    Dim CDendroFilter As String = "All Files (*.*) |*.*|Std CDendro files (*.fil, *.rwl, *.fh, *.wid, *.pos, *.crn, *.rwl_crns, *.dat |*.fil;*.dec;*.rwl;*.fh;*.wid;*.pos;*.crn;*.rwl_crns;*.dat"

    Dim latencyCount As Integer = 0

    Dim dendroDBPathToStore As String = ""
    Dim lastPosFilePath As String = ""
    ''' <summary>
    ''' Field initializers run in declaration order, so BS exists before the next line passes it on.
    ''' Moving that line above this one would hand Nothing to the constructor. WithEvents lets this
    ''' form handle BS's events.
    ''' </summary>
    Private WithEvents BS As BuildPostString = New BuildPostString()
    ''' <summary>
    ''' Gets the same BS instance the form listens to, so posts built through this object raise
    ''' events on this form.
    ''' </summary>
    Dim CooRecorderCommunication As _CooRecorderCommunication = New _CooRecorderCommunication("CooRecorder94TRIAL", "CDendroTRIAL", BS)
    ''' <summary>
    ''' Starts empty. It is Friend, so other classes in the assembly can assign the executable name.
    ''' </summary>
    Friend p_CooRecorderExeFileName As String = ""

End Class
