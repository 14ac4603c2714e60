' Holds the field declarations, constructor and disposal for a collection window that is a child
' of the main MDI form. The constructor builds the designer controls, attaches the form to
' My.Forms.mdiDendro, shows that parent and then runs Form_Initialize_Renamed. Dispose runs
' Form_Terminate_Renamed at most once per instance before releasing the designer components. The
' fields hold window state, re-entry guards, report texts and list sorting state, and other
' members of the class read and change them.
Option Strict Off
Option Explicit On

Imports treelib.TreeLib

Imports WindowsControlLibrarySyrenia1



<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmCollection
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These WithEvents fields let event handlers declared with Handles clauses attach to the menu,
    ''' column header, button and label controls.
    ''' </summary>
    Friend WithEvents mnuLstVSamplesHeadersMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsMenuSortOnlyCheckedMembers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripMenuCancel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _LstVSamples_ColHd_DTP As System.Windows.Forms.ColumnHeader
    Friend WithEvents _LstVSamples_ColHd_OVL As System.Windows.Forms.ColumnHeader
    Friend WithEvents ScrollToShowTopItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCancelOrCloseReport As System.Windows.Forms.Button
    Friend WithEvents btnClearOrOpenReport As System.Windows.Forms.Button
    Friend WithEvents tmnuOpenNewTargetWith1Member As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblMoreInfo As System.Windows.Forms.Label
    Friend WithEvents btnAddNote As System.Windows.Forms.Button

#Region "Chain variables"

    Public formInfo As New formInfoCollection
    Public RWSumDetrendRequest As treelib.eDETRENDED
    Public justActivated As Boolean
    Public header As String
    Public myCollection As dendroCollection
    Private formLoading As Boolean
    Private resizing As Boolean 're-entry guards of Form_Resize and adaptSize
    Private adapting As Boolean
    Private myOldState As System.Windows.Forms.FormWindowState
    Private lastShouldRefreshTime As Date 'SHOULDREFRESH report updates wait until then
    ''' <summary>
    ''' Shared, so this one flag is common to every frmCollection instance rather than kept per
    ''' window.
    ''' </summary>
    Private Shared minOverlapWarningAlreadyGiven As Boolean

    Private takeDown_frSetdate As Boolean
    Private oldWinState As Short
    Public firstMemberCorredTo As String '*** member id ; not filename!
    Public recalculated As Boolean
    Public checkedMembers As Int32

    Private Const closeReportTxt As String = "Close report"
    Private Const cancelOpTxt As String = "Cancel!"
    Private Const openReportTxt As String = "Open report"

    Private Const clearReportTxt As String = "Clear report"

    Public isOperating As Boolean '** To make it possible to cancel anything a User ask for

    '*** To be able to stop a report view:
    Public stopReport As Boolean

    Private reportNameHtm As String
    Private reportNameTxt As String
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so reading Length or concatenating works
    ''' before any report text is built.
    ''' </summary>
    Private txtBody As String = ""
    Private htmlBody As String = "<html><body>...</body></html>"
    Private clickInFrmSample As Boolean

    Private timeLine() As String
    Private timeLines As Int32

    Private oldSplitterDistance As Int32

    Public lstSamplesItemCheckBlock As Boolean = False '** This is to be able to stop a Synch of checkbox when we have a "Check all related members"
    Private checkBlockingOnDoubleClick As Boolean = False
    Private itemCheckedMultipleEventCounter As Int32 ''** To be able to NOT apply onchecking when lstSamples are all checked
    Private applyDone As Boolean = False

    ''' <summary>
    ''' Starts at -1, which is never a valid column index, so the first sort request differs from
    ''' any real column.
    ''' </summary>
    Private sortColumn As Int32 = -1
    Private sortedByMemberID As Boolean = True

    Public _timeLinesRequest As timeLinesRequest

    Private myFrmTimeLines As frmTimeLine

    Private disableLstVSamplesHeadersMenu As Boolean

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' InitializeComponent must run before anything touches the controls, which is why
        ' Form_Initialize_Renamed comes last.
        MyBase.New()
        InitializeComponent()
        Me.MdiParent = My.Forms.mdiDendro
        My.Forms.mdiDendro.Show()
        Form_Initialize_Renamed()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            ' A Static local in an instance method keeps its value per instance across calls, so a
            ' second Dispose(True) skips Form_Terminate_Renamed.
            Static fTerminateCalled As Boolean
            If Not fTerminateCalled Then
                Form_Terminate_Renamed()
                fTerminateCalled = True
            End If
            ' components stays Nothing when the designer added no components, so it is only
            ' disposed when it exists.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base class is disposed on both paths, whether Disposing is True or False.
        MyBase.Dispose(Disposing)
    End Sub

End Class
