' Main form class that extends frmImgDisplay with a toolbar, menu items, labels and a status
' strip, all declared WithEvents. It also holds a few state flags and a BuildPostString instance.
' That instance is shared with a _CDendroCommunication object created for "CDendro" under this
' program's name. Field initializers run in order when the form is constructed, then the
' constructor calls InitializeComponent, and Dispose releases the components container before the
' base form is disposed.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Linq ' to get Last() ,2014_02_21
Imports System.ComponentModel ' to fix minimize/maximize detection at resizing, 2013_09_06
Imports WindowsControlLibraryCybis1

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits frmImgDisplay

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses, and Friend
    ''' keeps them reachable from the rest of the assembly.
    ''' </summary>
    Friend WithEvents tsTools As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnZoomIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnZoomOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnFitScreen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnActual As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnHandtool As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnData As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnGroup As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnGroupExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnSelect As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnReplace As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnKill As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnDisable As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnStart As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnSeasonWood As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnComment As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnAutoPlace As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnCalibrate As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsLblScale As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolTipFileinfo As System.Windows.Forms.ToolTip
    Friend WithEvents lblPntComment As System.Windows.Forms.Label
    Friend WithEvents txtPointLabel As System.Windows.Forms.TextBox
    Friend WithEvents tsBtnSetDPI As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblFileInfo As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuCancel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblPinG As System.Windows.Forms.Label
    Friend WithEvents mnuReadPartof_IT8CalibrationTargetAndData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents mnuOpenCybisHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlwaysShowProjectDirectorySettingsOnStartup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCloseAndDELETECoordinateFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator

    Dim IAmLoaded As Boolean

    ''' <summary>
    ''' Public constant, so other classes can read it as frmMain.PROGRAMNAME; it is also passed as
    ''' the second argument when CDendroCommunication is constructed.
    ''' </summary>
    Public Const PROGRAMNAME As String = "CooRecorder"
    Public Const licenseLEVEL As Integer = 1

    Dim txtPointLabelEnabled As Boolean
    ''' <summary>
    ''' Starts as White until code assigns another color.
    ''' </summary>
    Dim oldMnuCancelBackColor As System.Drawing.Color = System.Drawing.Color.White
    Dim _operationCancelled As Boolean = False
    Dim mayBeReChecked As Boolean = False

    ' Windows API functions
    <DllImport("user32.dll", EntryPoint:="FindWindow", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Public and WithEvents, so handlers can bind to its events. The same instance is handed to
    ''' CDendroCommunication on the next line.
    ''' </summary>
    Public WithEvents BS As New BuildPostString
    ''' <summary>
    ''' VB runs field initializers in textual order, so BS already exists when it is passed here;
    ''' moving this line above BS would pass Nothing.
    ''' </summary>
    Dim CDendroCommunication As New _CDendroCommunication("CDendro", PROGRAMNAME, BS)

    ''' <summary>
    ''' Evaluated once per form instance, during construction and before InitializeComponent runs.
    ''' </summary>
    Public p_CDendroExeFileName As String = frmAbout.twinProgramKeyByDefault()


#Region "   co-ordinat file load and save"


#End Region ' co-ordinat file load and save

    Private CIDataFilename As String = ""


    ''' <summary>
    ''' Remains Nothing until assigned, so any use must follow its creation.
    ''' </summary>
    Friend myIT8TargetReader As IT8TargetReader

    ''' <summary>
    ''' Field initializers such as BS, CDendroCommunication and p_CDendroExeFileName run before this
    ''' body, so they are ready when InitializeComponent executes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The debugger steps over this method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call (disposing True) and only if
        ' it was created; on the finalizer path it is not touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always called, so frmImgDisplay and the base Form release their own resources whatever
        ' the branch above did.
        MyBase.Dispose(disposing)
    End Sub

End Class
