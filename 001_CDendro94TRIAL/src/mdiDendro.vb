Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.IO
Imports WindowsControlLibrarySyrenia1.NET20
Imports Scripting

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class mdiDendro
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

    ''' <summary>
    ''' The DesignerGenerated attribute and this region mark the declarations as
    ''' designer-maintained. Edits made here by hand can be lost when the designer rewrites the
    ''' form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' ToolTip1 is public and not WithEvents, so other classes can set tips on their own controls
    ''' through it, but its events cannot be bound with a Handles clause.
    ''' </summary>
    Public ToolTip1 As ToolTip

    Friend WithEvents AsStrippedHeidelbergfhAsAboveButAdaptedForDplRToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuRefreshReloadPosFilesOf_a_filCollection As ToolStripMenuItem
    Friend WithEvents TryRetrieveOldParametersFromAnOldCDendroVersionParameterFile As ToolStripMenuItem
    Friend WithEvents mnuSyreniaWebHelp As ToolStripMenuItem
    Friend WithEvents mnuSyreniaNewsItems As ToolStripMenuItem
    Friend WithEvents mnuOpenSyreniaNews As ToolStripMenuItem
    Friend WithEvents mnuShowUnreadNews As ToolStripMenuItem
    Friend WithEvents mnuSyreniaNewsLookupDisable As ToolStripMenuItem
    Friend WithEvents mnuSelectDirectoryTreeToAddFrom As ToolStripMenuItem
    Friend WithEvents mnuOpenANYCDendroFile As ToolStripMenuItem
    Friend WithEvents mnuImportAMulticolumnTableOfData As ToolStripMenuItem
    Friend WithEvents mnuImportASingleColumnOfDataFromATable As ToolStripMenuItem
    Friend WithEvents mnuCopyMemberInfoToClipboard As ToolStripMenuItem
    Friend WithEvents OpenDendroDBFiledatAndConvertToHeidelbergFilefhToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuUncheckMembersAlsoInTargetCollecSameENDYEAR As ToolStripMenuItem
    Friend WithEvents croppedMembersExtendedBy_C As ToolStripMenuItem
#End Region

    Public IAmLoaded As Boolean
    ''' <summary>
    ''' These are plain public fields, so assigning a new reference series raises no event and
    ''' notifies nothing by itself. The secondary reference is held apart so that either one can be
    ''' replaced or cleared without touching the other.
    ''' </summary>
    Public refChain As ringChain
    Public refChainSecondary As ringChain
    '                             public array of form info

    Public winOnTop As formInfoClass
    '                            which window is the top one
    Private freeWinPos As Integer
    '                           first unused pos. in array (to see if new array has to
    '                           be redimensioned
    Private initialWindowStateMax As Boolean
    '                             what size (hidden) form will adopt
    Public _windowsCascading As Boolean
    Public compressingOutZerosAtDecadalWrite As Boolean
    'determines if zero samples are kept and ...
    Private hasBeenActivated As Boolean
    'set to true after the MDI form has been activated for the first time
    'makes it possible (?!)
    'makes it possible to track changed events in two "linked windows" one of which is already unloading
#Region "Constants"

    'messages
    Friend Const noDecadalWriteMsg As String = "This TRIAL version of CDendro cannot write .rwl or .fh files (decadal files)!"
#End Region


#Region "Code to check reg. code (and nag) "
#End Region



End Class
