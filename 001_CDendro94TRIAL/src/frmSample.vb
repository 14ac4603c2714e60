' Holds the per-instance state of a sample form: its controls, the ring chain and sample identity,
' display and scaling settings, drawing pens, fonts and brushes, and arrays of correlation and
' t-test values. Every field is an instance field, so each open form keeps its own copy. Reference
' fields start as Nothing, except formInfo and myOffsetInfoKeeper. Booleans start False, except
' firstShowOfSkeletonPlot. Numeric fields start at zero.
Imports treelib.modDeclarations
Imports System.io

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSample
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' These controls start as Nothing. Because of WithEvents, Handles clauses bind to a control as
    ''' soon as it is assigned and unbind when it is replaced.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblSumRW As System.Windows.Forms.Label
    Friend WithEvents btnMath As System.Windows.Forms.Button
    Friend WithEvents lblLicenseInfo As System.Windows.Forms.Label

    ''' <summary>
    ''' The New initializer runs in the constructor, so each form gets its own formInfoSample before
    ''' any Load handling.
    ''' </summary>
    Public formInfo As New formInfoSample
    Dim _bigCurveShifting As Boolean
    Private keyRepeats As Integer
    Public justActivated As Boolean
    Public header As String
    Public sampleName As String
    Public fileNameForThisSample As Boolean
    Public storedInFile As Boolean
    ''' <summary>
    ''' Stays Nothing until a ring chain is assigned, so members reached through it need that
    ''' assignment first.
    ''' </summary>
    Public myRingchain As ringChain
    Public offset As Integer
    Dim formLoading As Boolean
    Dim yearsPerLngCorrCurves As Single
    Dim yearsPerLngGrowthCurves As Single
    Dim yearsPerLngBlockwise As Single
    Dim timeScaleChg As Boolean
    Dim scrollOffset As Integer
    Dim refForPlotExist As Boolean
    Dim disableScroll As Boolean
    Dim newCorrDone As Boolean
    ''' <summary>
    ''' Being a Const, SMAX is fixed at compile time at 100 and is substituted at every use.
    ''' </summary>
    Private Const SMAX As Integer = 100
    Dim withHScroll As Boolean
    Public plotWithWidths As Boolean
    ''' <summary>
    ''' Fixed integer constant of 247, kept beside the other layout values.
    ''' </summary>
    Private Const pBoxSTDHeight As Integer = 247
    Dim disableCheckbox As Boolean
    Dim saidShowDeTrendingCurve As Integer
    Dim opened As Boolean
    Dim leftYears As Integer
    Dim leftMostYears As Integer
    Dim showMeanV As Boolean
    Dim showRefMeanV As Boolean
    Dim showStdDev As Boolean
    Dim showRefStdDev As Boolean
    Dim _showSameTrend As Boolean
    Dim separateCurves As Integer
    Dim curveheight As Single
    Dim pBoxClicked As Boolean
    Dim disableTabClick As Boolean
    Public myCaption As String
    Dim lblRingsCaption As String
    Public offsetWanted As Integer
    Public overlapAtOffsetWanted As Integer
    Public offsetIsWanted As Boolean
    Dim tickDelay As Integer
    Dim cmdUpPressed As Boolean
    ''' <summary>
    ''' The first three texts name the block, whole-sample and general correlation analyses. stopTxt
    ''' is a separate caption text.
    ''' </summary>
    Private Const cmdDoBlockTxt As String = "Make block correlation analysis"
    Private Const cmdDoKorrTxt01 As String = "Make a whole sample correlation analysis"
    Private Const cmdDoCorr3Txt As String = "Make corr. analysis"
    Private Const stopTxt As String = "Stop"
    Dim cancelCommand As Boolean
    Dim disableOptBlockWise As Boolean
    Dim reDated As Boolean
    Dim justLoaded As Boolean



    ''' <summary>
    ''' Fixed at 67 at compile time. Changing it alters every use at once.
    ''' </summary>
    Private Const MAXYEARSTEP As Integer = 67
    Dim yearsInCorrAndTTest As Integer
    Dim reversedRingNumbers As Boolean
    Dim xStep As Single
    ''' <summary>
    ''' penBig is declared apart from the pen group below, but like them it is Nothing until
    ''' created.
    ''' </summary>
    Dim penBig As System.Drawing.Pen
    Dim lastRefName As String

    ''' <summary>
    ''' All pens, fonts and brushes here start as Nothing. As GDI+ objects they hold unmanaged
    ''' resources until disposed.
    ''' </summary>
    Dim PenRed1 As Drawing.Pen
    Dim PenRed2 As Drawing.Pen
    Dim PenBlue1 As Drawing.Pen
    Dim PenBlue2 As Drawing.Pen
    Dim PenBlack1 As Drawing.Pen
    Dim penBlack2 As Drawing.Pen
    Dim PenNorm As Drawing.Pen
    Dim penNormStdDev As Drawing.Pen
    Dim penSkeleton As Drawing.Pen
    Dim penWidth As Drawing.Pen
    Dim penWidthStdDev As Drawing.Pen
    Dim penNormREF As Drawing.Pen
    Dim penNormREFStdDev As Drawing.Pen
    Dim penNormSecRef As Drawing.Pen
    Dim penSkeletonREF As Drawing.Pen
    Dim penWidthREF As Drawing.Pen
    Dim penWidthREFStdDev As Drawing.Pen
    Dim penWidthSameTrend As Drawing.Pen
    Dim penCCNorm As Drawing.Pen
    Dim penCCFat As Drawing.Pen
    Dim penTTNorm As Drawing.Pen
    Dim penTTFat As Drawing.Pen
    Dim penCCNextBest As Drawing.Pen
    Dim penTTNextBest As Drawing.Pen

    ''' <summary>
    ''' Starts False and sits beside the pens it is named for.
    ''' </summary>
    Dim pensMade As Boolean

    Dim penMultiLines As Drawing.Pen

    Dim fontForIndex As Drawing.Font
    Dim fontForSkeleton As Drawing.Font
    Dim brushWidth As Drawing.Brush
    Dim brushNorm As Drawing.Brush
    Dim brushWidthREF As Drawing.Brush
    Dim brushNormREF As Drawing.Brush
    Dim brushNormSecRef As Drawing.Brush
    Dim heightToUse As Integer

    Public originalCommentFromCollection As String
    Public extraAdditionInfo As String
    ''' <summary>
    ''' Like formInfo, created once per form instance by its initializer.
    ''' </summary>
    Dim myOffsetInfoKeeper As New offsetInfoKeeper
    Dim requestContinuedAddition As Boolean
    ''' <summary>
    ''' Holds a treelib.curveTypeT value and starts at that enum's zero value.
    ''' </summary>
    Public currentCurveType As treelib.curveTypeT

    ''' <summary>
    ''' verticalLineXRequest is a Single. It is paired with the two Booleans after it, both starting
    ''' False.
    ''' </summary>
    Private verticalLineXRequest As Single
    Private verticalLineRequest As Boolean
    Private verticalLineDrawn As Boolean


    ''' <summary>
    ''' These arrays are declared without bounds, so they are Nothing and have no elements until
    ''' sized with ReDim or assigned.
    ''' </summary>
    Private misPlacedTTest() As Single
    Private misPlacedCorr() As Single
    Private correctPlacedTTest() As Single
    Private correctPlacedCorr() As Single
    Private highestNextBestCorr() As Single
    Private highestNextBestTTest() As Single
    Private refUniqueStartIx As Integer
    Private refUniqueEndIx As Integer
    Private correctUniqueDataExist As Boolean
    Private uniqueRefUsed As String
    Private uniquenessBlockLng As Integer
    Private blockwiseLeftYears As Integer
    Private individualRingWidthScaling As Boolean
    Private highPositionForSegmentsCorrC As Boolean
    Private plotNormalizedCurves As Boolean
    Private disableCalculationFromOffsetText As Boolean
    Private paintingQualityCurves As Boolean
    Private ywidth As Integer
    Private yDWBaseRef As Integer
    Private yDWBaseRefSec As Integer
    Private yDWBaseMy As Integer
    Private myPoints As Integer
    Private refPoints As Integer
    Private plotOnlyRingWidths As Boolean
    Private plotRefYears As Boolean
    Private plotSampleYears As Boolean
    Private scaleMyYRw As Single
    Private scaleRefYRw As Single
    Private scaleMyYDw As Single
    Private scaleRefYDw As Single
    Private scaleRefSecYDw As Single
    Private heightForRings As Single
    Private maxYearsOnScreen As Integer

    Public individualDWScaling As Boolean

    ''' <summary>
    ''' corrQ, corr2Q, TTestQ and ringNumQ start unsized. firstIxQ and lastIxQ are plain integers
    ''' starting at 0, not tied to any array bounds by this declaration.
    ''' </summary>
    Private corrQ() As Single
    Private corr2Q() As Single
    Private TTestQ() As Single
    Private ringNumQ() As Integer
    Private blockLngx() As Integer
    Private glkArr() As Single
    Private blockLng() As Integer
    Private firstIxQ As Integer
    Private lastIxQ As Integer
    ''' <summary>
    ''' A two-dimensional Double array, indexed as (row, column). It starts as Nothing until sized.
    ''' </summary>
    Private corrMatrix(,) As Double
    Private columns As Integer
    Private columnWidth() As Integer
    Private plotCurve_xScale As Single
    Private plotCurve_leftYearSample As Integer
    Private leftExtendedCurveYears As Integer   'used for blockwise correlation curve in extended months
    Private plotCurve_LeftRingNum As Integer    'The leftmost oldest youngest ring number
    Private paintRequest As Boolean
    ''' <summary>
    ''' The only Boolean here that starts True, through its initializer.
    ''' </summary>
    Private firstShowOfSkeletonPlot As Boolean = True
End Class
