Imports System.Windows.Forms

Partial Public Class frmMain
    Inherits frmImgDisplay

#Region "/* ----------------    Menu File           ---------------- */"

    ''' <summary>
    ''' Every control here is declared WithEvents, so Handles clauses follow whatever instance the
    ''' field holds. Assigning a new control moves the handlers to it, and setting the field to
    ''' Nothing detaches them.
    ''' </summary>
    Public WithEvents MainMenu1 As MenuStrip
    ''' <summary>
    ''' The File region's fields are Public, so code outside frmMain can reach them, and each holds
    ''' Nothing until some code assigns it an instance, so its Handles clauses stay inactive until
    ''' then.
    ''' </summary>
    Public WithEvents mnuFile As ToolStripMenuItem
    Public WithEvents mnuOpenImg As ToolStripMenuItem
    Public WithEvents mnuOpenPos As ToolStripMenuItem
    Public WithEvents mnuCloseCoord As ToolStripMenuItem
    Public WithEvents mnuClose As ToolStripMenuItem
    Public WithEvents mnuSave As ToolStripMenuItem
    Public WithEvents mnuSaveas As ToolStripMenuItem
    Public WithEvents mnuSaveAndReload As ToolStripMenuItem
    ''' <summary>
    ''' mnuA1 is typed ToolStripSeparator rather than ToolStripMenuItem, and mnuA2, mnuA3, mnuBar1
    ''' and mnuBar2 are typed the same way.
    ''' </summary>
    Public WithEvents mnuA1 As ToolStripSeparator
    Public WithEvents mnuExit As ToolStripMenuItem

#End Region '/* ----------------    Menu File           ---------------- */


#Region "/* ---------------- Menu Settings ---------------- */"
    ''' <summary>
    ''' The Settings region's fields follow the same rule: their handlers bind only once an instance
    ''' is assigned.
    ''' </summary>
    Public WithEvents mnuSettings As ToolStripMenuItem
    Public WithEvents mnuKeyBind As ToolStripMenuItem
    Public WithEvents mnuDisplaySet As ToolStripMenuItem
    Public WithEvents mnuOtherSet As ToolStripMenuItem
#End Region '/* ---------------- Menu Settings ---------------- */

#Region "/* ---------------- Menu More      ---------------- */"
    ''' <summary>
    ''' The More region holds the most items, six ToolStripMenuItem fields and two separators.
    ''' </summary>
    Public WithEvents mnuMore As ToolStripMenuItem
    Public WithEvents mnuCancelAutoPoints As ToolStripMenuItem
    Public WithEvents mnuA2 As ToolStripSeparator
    Public WithEvents mnuTuneAutoPlace As ToolStripMenuItem
    Public WithEvents mnuAddLateWoodPoints As ToolStripMenuItem
    Public WithEvents mnuMarkLateWoodPoints As ToolStripMenuItem
    Public WithEvents mnuA3 As ToolStripSeparator
    Public WithEvents mnuErasePoints As ToolStripMenuItem
    Public WithEvents mnuEraseAllSeasonwood As ToolStripMenuItem
#End Region '/* ---------------- Menu More      ---------------- */

#Region "/* ---------------- Menu Help ---------------- */"
    ''' <summary>
    ''' The Help region's items, like the rest, are Public fields of this partial class, shared by
    ''' all of its parts.
    ''' </summary>
    Public WithEvents mnuHelp As ToolStripMenuItem
    Public WithEvents mnuBar1 As ToolStripSeparator
    Public WithEvents mnuEnterReg As ToolStripMenuItem
    Public WithEvents mnuBar2 As ToolStripSeparator
    Public WithEvents mnuAbout As ToolStripMenuItem
#End Region '/* ---------------- Menu Help ---------------- */

    ''' <summary>
    ''' imlIcons is an ImageList rather than a menu item, declared outside the menu regions, yet
    ''' WithEvents still lets handlers bind to its events.
    ''' </summary>
    Public WithEvents imlIcons As ImageList

End Class '/* Form frmMain */
