' Holds the program's settings as public module fields and moves them to and from a keyed text
' parameter file. setupPNames fills the key-name table indexed by pNameT. readParameters loads the
' file into the parallel pData strings, and distributeSettings parses those strings into the typed
' p_ fields. saveParam turns the fields back into strings and rewrites the file. setDefaultValues
' must run before any read, because its doAllocate call allocates pData, the colour arrays,
' brushes, pens and CI collectors. The module also owns the point-drawing fonts, brushes and pens,
' and helpers that query the numbered CICollector array for display, delta and .pos-file output.
Option Explicit On

Public Module CooRparameters

    Public isFrmMain As frmMain

    'Handling of procedures:
    'lastpath:          1.0 use program startupcoordinates; 2.0 / 3.0 use lastpath
    '[procedure]: setupParameters absent or context +  lastpath
    ' lastpath +/- presetFile:  use lastpath or presetfilename; putpath
    'presetFile:  use presetFile ; putpath

    'Startup:
    'Nothing  - 0,0
    'LASTPATH - use lastpath in 0,0
    'LASTPATH [pathname] --> always use pathname, put in 0,0
    'Forms     - use lastpath in form 0,0


    '- Reading/writing CRecord.ini
    'contents item can change everytime Form "parameters" is opened
    '
    'contents item can change in various stages of Crecorder Process


    Public imgFilename As String 'Name of image file to be loaded
    Public dataPOSFilename As String 'Name of data file read or written
    Public dataXMLFilename As String ' Name of XML summary file written

    'Name of possible local paths for .par and .pos files
    Public p_projectFilesPath As String = ""
    Public p_alwaysShowProjectSettings As Boolean = False
    Public p_projectName As String = ""
    Public p_projectImgPath As String = ""
    Public p_projectPosPath As String = ""

    Public p_lastPath As String = "" ' For .par files
    Private _lastImagePath As String = "" 'for image files (automatic etc retrieval)
    ''' <summary>
    ''' Get falls back from the explicitly set image path to the project image path, then to
    ''' p_lastPath, and adds a trailing backslash to any nonempty result. For example, "C:\img"
    ''' comes back as "C:\img\", while all three empty gives "". Setting "" brings the fallback
    ''' chain back into effect.
    ''' </summary>
    Public Property p_lastImagePath() As String
        Get
            Dim u As String = ""
            If _lastImagePath <> "" Then
                u = _lastImagePath
            ElseIf p_projectImgPath <> "" Then
                u = p_projectImgPath
            Else
                u = p_lastPath
            End If
            ' Mid(u, u.Length) is the last character, so a backslash is appended only when one is
            ' not already there.
            If u <> "" Then If Mid(u, u.Length) <> "\" Then u &= "\"
            Return u
        End Get
        Set(ByVal value As String)
            _lastImagePath = value
        End Set
    End Property
    Private _lastPosPath As String = ""     'for .pos files (automatic etc retrieval) 1.0.7

    ''' <summary>
    ''' Project dir for POS files
    ''' </summary>
    Public Property p_lastPosPath() As String
        Get
            Dim u As String = ""
            If _lastPosPath <> "" Then
                u = _lastPosPath
            ElseIf p_projectPosPath <> "" Then
                u = p_projectPosPath
            Else
                u = p_lastPath
            End If
            If u <> "" Then If Mid(u, u.Length) <> "\" Then u &= "\"
            Return u
        End Get
        Set(ByVal value As String)
            _lastPosPath = value
        End Set
    End Property
    Public p_showorder As Boolean = True 'show order in pos file
    Public p_showPointLabels As Boolean = True    'show point labels at points
    Public p_decimals As Integer = 3        'Number of decimals in distance of points
    ''' <summary>
    ''' The value 25.4 is special: dpiForPixels treats it as pixel mode, and mm then returns pixel
    ''' counts unchanged.
    ''' </summary>
    Public dpivalue As Double = 1200    'Dots per inch value
    ''' <summary>
    ''' Holds two copies of the font settings. The use_ fields drive createFonts, and the p_ fields
    ''' are the copy that savedFontInfo writes to the parameter file.
    ''' </summary>
    Dim pointAttrib As pointAttribT

    ''' <summary>
    ''' Both colour arrays are indexed by ePointTypeT, 0 to eMAXPNT, and allocated in doAllocate.
    ''' use_fontColor is in effect, and p_fontColor is the copy kept for saving.
    ''' </summary>
    Public use_fontColor() As System.Drawing.Color
    Public p_fontColor() As Color

    Public p_fontsInPosFiles As Boolean 'If fonts are written into output file
    Public p_PopCommentsBox As Boolean  'If a popup comment line should appear for new points

    Public p_verticalLineStartPoint As Integer
    Public p_verticalLineDistance As Single

    Public p_minPixelsEarlyWood As Integer = 4
    Public p_boldedPointMarks As Boolean = False
    Public p_remindOfDistToPith As Boolean = True
    Public p_distanceToPithReminded As Boolean = False
    Public p_AutomaticImageAndCurveScrolling As Boolean = True
    Public p_LateWoodShrink As Double = 1.0
    Public p_dendroCompatible As Boolean = True
    Public p_curveData As Boolean = False
    Public p_verticalLineDraw As Boolean = False
    Public p_setVerticalLineStartPoint As Boolean = False
    Public p_lateAndEarlyWood As Boolean = False
    Public p_dendroSortEnabled As Boolean = True

    ''' <summary>
    ''' One brush per point type. penlines has a second index: 0 holds the normal pen and 1 the
    ''' wider pen for selected points. createFonts fills and replaces both arrays.
    ''' </summary>
    Private drawBrushes() As System.Drawing.SolidBrush
    Private penlines(,) As System.Drawing.Pen

    Public paramFileBadMessage As Boolean = False
    Public mouseClickKey As Integer '0 for left mouse key; 1 for right
    Public p_singlePointsMode As Boolean 'If program is in single points mode (else parallell or radial)
    Public p_enableFindPointsInHollsteinDiagrams As Boolean 'Option with blocking

    Public p_CICollectors As Integer = 4 'Actual number of CICollectors in use
    ''' <summary>
    ''' Declared with upper bound p_CICollectors, so indices 0 to 4 exist at start. Slot 0 holds the
    ''' collector for data read from .pos files, and 1 to p_CICollectors hold the regular ones.
    ''' Loops below start at either 0 or 1, so check which before adding one.
    ''' </summary>
    Public p_CICollector(p_CICollectors) As CICollector
    Public groupedData As Boolean ' true for parallell (grouped) measurements, false for radial measurements
    Public p_noRingsAtNodes As Boolean
    Public p_showAllFeatures As Boolean
    Public p_autoModePathWidth As Integer = 40


    Public imageLoaded As Boolean
    Public p_CICollectorReference() As CICollector  'All existing CICollectors

    Public p_defaultLatewoodCICollector As CICollector ' creation handled internally
    Public p_defaultEarlywoodCICollector As CICollector ' creation handled internally
    Public p_FilesCICollector As CICollector            ' creation handled in CooRecorder95

    ''' <summary>
    ''' Set once the main parameter file has been tried. getParameter reads the file on its first
    ''' call only while this is False.
    ''' </summary>
    Private paramRead As Boolean = False
    ''' <summary>
    ''' pName and pData are parallel arrays indexed by pNameT values; slot 0 (eNULL) is never used.
    ''' pData keeps the raw text that followed each key in the file, and "" means no value.
    ''' </summary>
    Private pName() As String        'Valid key names
    Private pData() As String        'contents associated with keys
    ''' <summary>
    ''' The leading backslash is kept because the name is handed to
    ''' paramFileAdmin.paramFileOpenInput.
    ''' </summary>
    Private Const PARAMFILENAME As String = "\crecord5.par"
    Public p_curveDataTxt As String = ""        'Text in curveData mode
    Public p_enableRingWidthCurveDisplay As Boolean = False ' (F5)
    Public p_CurveHeight As Integer = 150 'Nominal height for curve diagram in Curve Data and widths mode (F5)
    Public p_lateAtRight As Boolean = True
    Public p_heavyDetrendFrameLength As Integer = 24

    '1.0.3 CI measurements fields
    Public p_CI_MeasurementsEnable As Boolean = False
    Public p_CI_CalibrationEnable As Boolean = False
    Public p_CI_CalibrationTargetCardIsD50 As Boolean = True
    Public p_CIFrameDisplay As Boolean = False
    Public p_XRayCalibrationDisplayMode As Boolean = False 'Show cori data values in terms relative to
    Public p_remindMeAboutCalibration As Boolean = False
    Public p_CIParametersLastUpdatedFromfile As String = ""

    Public p_ShowDendroDataModes As Boolean = True '1.3.5 should data mode selection be a form popup

    '-------------------------------------------------------------------------------------------------------
    'Fonts used by CooRecorder96
    Public Enum ePointTypeT As Integer '1.0.4
        eSTDPNT
        eDISABLEPNT
        eSEASONWOODPNT
        eMARKPNT
        eVERTICALLINE
        ''' <summary>
        ''' eMAXPNT = 4 has the same value as eVERTICALLINE, so arrays dimensioned to eMAXPNT have
        ''' exactly one slot for each of the five point types, 0 to 4.
        ''' </summary>
        eMAXPNT = 4
    End Enum

    ''' <summary>
    ''' transferFontSettings copies the use_ fields to the p_ fields, and restoreFontSettings copies
    ''' them back the other way.
    ''' </summary>
    Private Structure pointAttribT
        Public p_NumFontSize As Integer 'Used in parameter file and swapping
        Public p_NumfontBold As Boolean
        Public p_LblFontSize As Integer   'Same for point label font
        Public p_LblFontBold As Boolean
        Public p_fontColor As System.Drawing.Color
        Public use_NumFontSize As Integer   'Used by Crecord5 internally
        Public use_NumFontBold As Boolean
        Public use_LblFontSize As Integer
        Public use_LblFontBold As Boolean
    End Structure

    ''' <summary>
    ''' createFonts replaces use_NumFont and use_LabelFont, disposing the old objects first, so
    ''' callers should not keep references to them across a font change.
    ''' </summary>
    Public use_tinyFont As New Font("Arial", 10, FontStyle.Regular)
    Public use_NumFont As New Font("Arial", 10, FontStyle.Regular) 'Nominal
    Public use_LabelFont As New Font("Arial", 10, FontStyle.Regular)
    Public use_YearFont As New Font("Arial", 11, FontStyle.Bold)

    ''' <summary>
    ''' Translate a seasonWoodTypeT to relevant text presentation (1.2.1)
    ''' </summary>
    ''' <param name="type">Fullring, earlywood or latewood</param>
    ''' <returns>Text presentation of same</returns>
    Public Function seasonWoodTypeText(ByVal type As seasonWoodTypeT) As String
        ' Any value outside the three seasonwood kinds falls to Case Else and gives "".
        Select Case type
            Case seasonWoodTypeT.eFULLRING
                Return "Fullring"
            Case seasonWoodTypeT.eEARLYWOOD
                Return "Earlywood"
            Case seasonWoodTypeT.eLATEWOOD
                Return "Latewood"
            Case Else
                Return ""
        End Select
    End Function


    '-------------------------------------------------------------------------------------------------------
    '******************** Handling of parameter file **************
    'Crecord5.par contains initialization, project and machine-specific data



    Public Enum pNameT As Integer '1.0.3 switch to autosizing

        ''' <summary>
        ''' Each member's numeric value is the index into pName and pData, and eNULL = 0 stays
        ''' unused. writeCIParameters relies on the CI keys lying in order from
        ''' eCI_MEASUREMENTSENABLE (24) to eCICOLLECTOR10 (38).
        ''' </summary>
        eNULL
        eLASTPATH
        eSHOWORDER
        eSHOWPOINTLBL
        eDECIMALS
        eFONTINFO

        eASLEFTMOUSEBUTTON
        eLASTMODE
        eDPIVALUE
        eMINPIXELSEARLYWOOD
        eNOMSGAUTODATE
        eFONTSINPOSFILES
        ePOPCOMMENTSBOX
        eLATEWOODSHRINK
        eNOMSGERASEMODE
        eLASTWINSTATMAXIM
        eSHOWALLFEATURES
        ecurveData
        eBOLDEDPOINTMARKS
        eREMINDOFDISTTOPITH
        eCDENDROEXEFILE
        eNOMSGVERTICALLINES
        eHEIDELBERGKEYS
        eEDITMEMBERPROPERTIESPOSITION     '1.0.2
        eCI_MEASUREMENTSENABLE
        eCALIBRATIONENABLE
        eREMINDMEABOUTCALIBRATION
        eCIFRAMEDISPLAY
        eCICOLLECTORS             '1.0.2
        eCICOLLECTOR1             '1.0.2
        eCICOLLECTOR2             '1.0.2
        eCICOLLECTOR3             '1.0.2
        eCICOLLECTOR4             '1.0.2
        eCICOLLECTOR5             '1.0.2
        eCICOLLECTOR6             '1.0.2
        eCICOLLECTOR7             '1.0.2
        eCICOLLECTOR8             '1.0.2
        eCICOLLECTOR9             '1.0.2
        eCICOLLECTOR10            '1.0.2
        eAUTOMATICIMAGEANDCURVESCROLLING    '1.0.3
        eSHOWDENDRODATAMODES    '1.3.5

        'Project name and stdfilesets for each project 1.2.3
        '1.3.4
        ePROJECTNAME
        ePROJECTFILESPATH
        eALWAYSSHOWPROJECTSETTINGS
        ePROJECTIMGPATH
        ePROJECTPOSPATH
        'Put here 1.2.7
        eAUTOMODEPATHWIDTH
        ''' <summary>
        ''' Explicitly 46, the same value as eAUTOMODEPATHWIDTH. Every key loop runs 1 To eMAXPNAME,
        ''' so a new key must be inserted before this line and this number raised; otherwise its
        ''' slot is never read, written or checked.
        ''' </summary>
        eMAXPNAME = 46
    End Enum

    ''' <summary>
    ''' Must run before any file is read or written, since key matching, writing and getpNameT all
    ''' compare against this table.
    ''' </summary>
    Public Sub setupPNames()

        ReDim pName(pNameT.eMAXPNAME)
        pName(pNameT.eLASTPATH) = "LASTPATH"
        pName(pNameT.eSHOWORDER) = "SHOWORDER"
        pName(pNameT.eSHOWPOINTLBL) = "SHOWPOINTLBL"
        pName(pNameT.eDECIMALS) = "DECIMALS"
        pName(pNameT.eFONTINFO) = "FONTINFO"

        pName(pNameT.eASLEFTMOUSEBUTTON) = "ASLEFTMOUSEBUTTON"
        pName(pNameT.eLASTMODE) = "LASTMODE"
        pName(pNameT.eDPIVALUE) = "DPIVALUE"
        pName(pNameT.eMINPIXELSEARLYWOOD) = "MINPIXELSEARLYWOOD"
        pName(pNameT.eNOMSGAUTODATE) = "NOMSGAUTODATE"
        pName(pNameT.eFONTSINPOSFILES) = "FONTSINPOSFILES"       '1.3.4 changed
        pName(pNameT.ePOPCOMMENTSBOX) = "POPCOMMENTSBOX"
        pName(pNameT.eLATEWOODSHRINK) = "LATEWOODSHRINK"
        pName(pNameT.eNOMSGERASEMODE) = "NOMSGERASEMODE"
        pName(pNameT.eLASTWINSTATMAXIM) = "LASTWINSTATMAXIM"
        pName(pNameT.eSHOWALLFEATURES) = "SHOWALLFEATURES"
        pName(pNameT.ecurveData) = "CURVEDATATXT"              '1.2.1
        pName(pNameT.eBOLDEDPOINTMARKS) = "BOLDEDPOINTMARKS"   '1.2.2
        pName(pNameT.eREMINDOFDISTTOPITH) = "REMINDOFDISTTOPITH"   '1.2.2
        pName(pNameT.eCDENDROEXEFILE) = "CDENDROEXEFILE"     '1.2.4-5
        pName(pNameT.eNOMSGVERTICALLINES) = "NOMSGVERTICALLINES"
        pName(pNameT.eHEIDELBERGKEYS) = "HEIDELBERGKEYS"       '1.2.7
        pName(pNameT.eEDITMEMBERPROPERTIESPOSITION) = "EDITMEMBERPROPERTIESPOSITION"     '1.0.2

        'Put here 1.2.7
        pName(pNameT.eCI_MEASUREMENTSENABLE) = "CI_MEASUREMENTSENABLE"               '1.2.2
        pName(pNameT.eCALIBRATIONENABLE) = "CICALIBRATIONENABLE"                     '1.2.2
        pName(pNameT.eREMINDMEABOUTCALIBRATION) = "REMINDMEABOUTCALIBRATION"         '1.3.5
        pName(pNameT.eCIFRAMEDISPLAY) = "CIFRAMEDISPLAY"                             '1.2.7
        pName(pNameT.eCICOLLECTORS) = "CICOLLECTORS"                                 '1.0.2
        pName(pNameT.eCICOLLECTOR1) = "CICOLLECTOR1"        '1.0.2
        pName(pNameT.eCICOLLECTOR2) = "CICOLLECTOR2"        '1.0.2
        pName(pNameT.eCICOLLECTOR3) = "CICOLLECTOR3"        '1.0.2
        pName(pNameT.eCICOLLECTOR4) = "CICOLLECTOR4"        '1.0.2
        pName(pNameT.eCICOLLECTOR5) = "CICOLLECTOR5"        '1.0.2
        pName(pNameT.eCICOLLECTOR6) = "CICOLLECTOR6"        '1.0.2
        pName(pNameT.eCICOLLECTOR7) = "CICOLLECTOR7"        '1.0.2
        pName(pNameT.eCICOLLECTOR8) = "CICOLLECTOR8"        '1.0.2
        pName(pNameT.eCICOLLECTOR9) = "CICOLLECTOR9" '1.0.2
        pName(pNameT.eCICOLLECTOR10) = "CICOLLECTOR10"       '1.0.2
        pName(pNameT.eAUTOMATICIMAGEANDCURVESCROLLING) = "AUTOMATICIMAGEANDCURVESCROLLING" '1.0.3
        pName(pNameT.eSHOWDENDRODATAMODES) = "SHOWDENDRODATAMODES" '1.3.5

        pName(pNameT.ePROJECTNAME) = "PROJECTNAME" '1.2.3 Name of Project
        pName(pNameT.ePROJECTFILESPATH) = "PROJECTFILESPATH" '1.2.3
        pName(pNameT.eALWAYSSHOWPROJECTSETTINGS) = "ALWAYSSHOWPROJECTSETTINGS"
        pName(pNameT.ePROJECTIMGPATH) = "PROJECTIMGPATH"              '1.2.4
        pName(pNameT.ePROJECTPOSPATH) = "PROJECTPOSPATH"              '1.2.4

        pName(pNameT.eAUTOMODEPATHWIDTH) = "AUTOMODEPATHWIDTH"         '1.2.7 MOVED UP FROM STAGING AREA

        Dim i As Integer
        ' Uppercasing lets the keys match, because readParameterFileContent uppercases each key it
        ' reads. An empty slot means an enum member was added without a name here, and it is
        ' reported by message box.
        For i = 1 To pNameT.eMAXPNAME
            pName(i) = UCase(pName(i))
            If pName(i) = "" Then MsgBox("Error in setupPNames - parameter string name missing")
        Next

    End Sub


    ''' <summary>
    ''' Linear, exact and case-sensitive search over the uppercase names. On a match it sets
    ''' is_pNameT and returns True. With no match it falls off the end, returning False and leaving
    ''' is_pNameT unchanged. A collectorId of "CICOLLECTOR3" maps to eCICOLLECTOR3, value 31.
    ''' </summary>
    Private Function getpNameT(ByVal key As String, ByRef is_pNameT As pNameT) As Boolean
        Dim i As Integer
        For i = 1 To pNameT.eMAXPNAME
            If key = pName(i) Then
                is_pNameT = i
                Return True
            End If
        Next
    End Function

    Public Function getpNameKey(ByVal ispNameT As pNameT) As String
        ' Values above eMAXPNAME give "" instead of indexing past the table.
        If ispNameT <= pNameT.eMAXPNAME Then
            Return pName(ispNameT)
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Any error, for example pData not yet allocated by doAllocate, jumps to L0 and returns
    ''' Nothing. VB compares Nothing equal to "", so the callers' "&lt;&gt; """ tests treat it as a
    ''' missing value.
    ''' </summary>
    Public Function getParameter(ByRef Key As pNameT) As String
        On Error GoTo L0

        ' The file is read on first use.
        If Not paramRead Then readParameters()
        getParameter = pData(Key)
L0:
    End Function

    ''' <summary>
    ''' With save False, only the in-memory string changes. saveParam uses False for most keys and
    ''' True on selected calls, so one write covers a batch. Errors are swallowed by the handler.
    ''' </summary>
    Public Sub setParameter(ByVal Key As pNameT, ByVal content As String, ByVal save As Boolean)
        On Error GoTo L0

        pData(Key) = content
        If save Then writeParameters()
L0:
    End Sub

    Public Sub readParameters()
        ' Reads the standard parameter file without prompting the user.
        readParameters(False)
    End Sub
    ''' <summary>
    ''' With askForFilename False, it opens PARAMFILENAME through paramFileAdmin. With True, it
    ''' imports an older file: it first offers a file name found on the clipboard, then an open-file
    ''' dialog, and finally reports how many settings were loaded. In both modes distributeSettings
    ''' runs only when a file was opened.
    ''' </summary>
    Public Sub readParameters(ByVal askForFilename As Boolean)

        On Error GoTo L99
        Dim filNo As Integer
        Dim exists As Boolean = False
        Dim errorCode As Integer = 0
        Dim msg As String
        Dim unKnownKeys As Integer = 0
        Dim langF As String = ""
        Dim readF As String = ""
        Dim clipBoardFileName As String

        If askForFilename Then          '1.3.3 If no legal parameter file is found, try for clipboard file name
            clipBoardFileName = My.Computer.Clipboard.GetText
            ' Only a clipboard text naming an existing file is offered. Cancel aborts the whole
            ' import, and No falls through to the dialog.
            If lookfile(clipBoardFileName) Then
                Dim f As String = "The clipboard contains the filename" & vbNewLine & clipBoardFileName & vbNewLine & _
                    "Try to use that file?"
                Dim r As MsgBoxResult = _
                    MsgBox(f, MsgBoxStyle.YesNoCancel, "Looking for an old CDendro parameter file")
                If r = MsgBoxResult.Cancel Then Exit Sub
                If r = MsgBoxResult.Yes Then
                    readF = clipBoardFileName
                    exists = True
                End If
            End If
            If Not exists Then      '1.3.3
                'The initial choice of parameter file earlier was unsuccessful, try again
                Dim d2 As System.Windows.Forms.OpenFileDialog = _
                     New System.Windows.Forms.OpenFileDialog()
                d2.Filter = "CooRecorder parameters (*.par) | *.par"
                d2.FilterIndex = 1
                d2.Title = "Try open an old version CooRecorder parameter file"
                ' The dialog starts at the current parameter file's full name, as supplied by
                ' paramFileAdmin.
                d2.FileName = paramFileAdmin.fullParamFilename()
                Dim dr As System.Windows.Forms.DialogResult = d2.ShowDialog()
                If dr <> System.Windows.Forms.DialogResult.OK Then
                    d2.Dispose()
                    Exit Sub
                End If
                readF = d2.FileName()
                d2.Dispose()
                ' Rechecked because the dialog can return a name the user typed.
                exists = lookfile(readF)
            End If
            If exists Then
                filNo = FreeFile()
                FileOpen(filNo, readF, OpenMode.Input)
            End If
        Else
            exists = paramFileAdmin.paramFileOpenInput(PARAMFILENAME, filNo, langF)
            paramRead = True ' also with no file yet: one written later must not overwrite the settings in use
        End If

        If exists Then                  '1.3.3
            ' readParameterFileContent closes filNo itself, on success and on error alike.
            errorCode = readParameterFileContent(filNo, unKnownKeys)

            ' Set again here because in the import branch paramRead has not been set yet.
            ' distributeSettings then reads through getParameter, and this flag keeps that from
            ' reloading the standard file over the imported values.
            paramRead = True
            distributeSettings()
        End If
        If askForFilename Then      '1.3.3
            ' errorCode holds the number of known keys with nonempty values, not an error code. A
            ' file with 12 such lines reports "Ok, 12 settings…", and 0 reports that nothing could
            ' be retrieved.
            If errorCode = 0 Then
                msg = "Error: No setting could be retrieved from that file!"
            Else
                msg = "Ok, " & errorCode.ToString & " settings from that old parameter file have been retrieved!"
            End If
            MsgBox(msg)
        End If
        Exit Sub

' Any runtime error in this routine ends here: the file number is closed and no message is shown.
L99:
        FileClose(filNo)

    End Sub

    ''' <summary>
    ''' Each non-blank line not starting with "#" is a key followed by its value, the rest of the
    ''' line after the position getword leaves in p. Values merge into pData, so keys absent from
    ''' the file keep their current strings. A repeated key takes its last value and is counted each
    ''' time. The return value counts nonempty known values; unmatched keys, such as the
    ''' WRITTEN_WHEN line writeParameters adds, go into unKnownKeys.
    ''' </summary>
    Private Function readParameterFileContent(ByVal filNo As Integer, ByRef unKnownKeys As Integer) As Integer
        On Error GoTo L0

        Dim i As Integer
        Dim key2 As String
        Dim s As String, p As Integer
        Dim foundKey As Boolean
        Dim loadedKeys As Integer = 0
        Dim exists As Boolean = False
        unKnownKeys = 0

        Do While Not EOF(filNo)
            s = LineInput(filNo)
            s = Trim(s)
            If s <> "" Then
                If Mid(s, 1, 1) <> "#" Then
                    p = 1 'Parameter start at column 1
                    'using PData as text buffer, then PKey keys
                    key2 = getword(s, p)
                    ' Uppercased so keys match regardless of case in the file. Values are left
                    ' exactly as read apart from trimming.
                    key2 = UCase(key2)
                    foundKey = False
                    For i = 1 To pNameT.eMAXPNAME
                        If key2 = pName(i) Then
                            'Parameter key found
                            pData(i) = Trim(Mid(s, p))
                            foundKey = True
                            If pData(i) <> "" Then loadedKeys += 1
                            Exit For
                        End If
                    Next
                    If Not foundKey Then unKnownKeys += 1
                End If

            End If

        Loop
        exists = True
' Reached both at the end of the file and after an error, so the file is closed and the count so
' far is returned either way.
L0:
        FileClose(filNo)
        Return loadedKeys

    End Function

    ''' <summary>
    ''' Rewrites the whole file through paramFileAdmin.paramFileOpenOutput. The output is a "#"
    ''' header, a WRITTEN_WHEN line and one "KEY value" line per nonempty pData slot. Empty values
    ''' are not written, so after a reload those fields keep their defaults. Returns False when the
    ''' file cannot be opened or writing fails.
    ''' </summary>
    Private Function writeParameters() As Boolean
        'Updates parameter file '1.3.3
        On Error GoTo lblBad
        Dim i As Integer, filNo As Integer

        If paramFileAdmin.paramFileOpenOutput(filNo) Then
            PrintLine(filNo, "#Syrenia CooRecorder parameter file")
            PrintLine(filNo, "WRITTEN_WHEN: " & todayDateTimeSec())
            For i = 1 To pNameT.eMAXPNAME
                If pData(i) <> "" Then
                    PrintLine(filNo, pName(i) & " " & pData(i))
                End If
            Next
            FileClose(filNo)
            Return True
        Else
            Return False
        End If
lblBad:
        If filNo <> 0 Then FileClose(filNo)
        Return False
    End Function

    ''' <summary>
    ''' Writes only the CI keys, from index 24 to 38: the CI enable, calibration, reminder and frame
    ''' flags, the collector count and all ten collector entries. Values come from pData, so
    ''' saveCICollectorParameters must run first for the collector strings to be current. Errors
    ''' from FileOpen are not caught here and reach the caller.
    ''' </summary>
    Public Function writeCIParameters(ByVal fileName As String) As Boolean
        Dim i As Integer, filNo As Integer

        filNo = FreeFile()
        FileOpen(filNo, fileName, OpenMode.Output)
        PrintLine(filNo, "#Syrenia CooRecorder CI parameter file")

        For i = pNameT.eCI_MEASUREMENTSENABLE To pNameT.eCICOLLECTOR10
            If pData(i) <> "" Then
                PrintLine(filNo, pName(i) & " " & pData(i))
            End If
        Next
        FileClose(filNo)
        Return True
    End Function

    '1.1.1
    Public Function readCIParameters(ByVal fileName As String) As Boolean
        Dim filNo As Integer
        Dim errorCode As Integer = 0

        If lookfile(fileName) Then
            filNo = FreeFile()
            FileOpen(filNo, fileName, OpenMode.Input)
            If readParameterFileContent(filNo, errorCode) > 0 Then
                updateCIRelatedDataAccordingToParameters()
                Return True
            End If
        End If
    End Function

    '-------------------------------------------------------------------------------------------------------------
    'Preset settings when no parameter files are present
    'or each time startup at 0/0 is performed
    Public Sub setDefaultValues()
        p_lastPath = My.Application.Info.DirectoryPath
        p_showorder = True
        p_showPointLabels = True
        p_decimals = 3
        p_minPixelsEarlyWood = 4     '1.0.3
        p_autoModePathWidth = 40

        p_LateWoodShrink = 1.0
        doAllocate()
        setStdFonts()
    End Sub

    ''' <summary>
    ''' Converts each stored string into its field. Most fields change only when the value is
    ''' nonempty, so missing keys keep their defaults. Boolean flags are True only for "T", except
    ''' SHOWORDER and SHOWPOINTLBL, which compare against their own key names as written by
    ''' saveParam. Any runtime error jumps to L99, leaving the fields set so far in place.
    ''' </summary>
    Private Sub distributeSettings()
        On Error GoTo L99
        Dim t2 As String, t3 As String, i As Integer, f As Single

        If True Then
            t2 = getParameter(pNameT.eLASTPATH)
            If t2 <> "" Then p_lastPath = t2

            t2 = getParameter(pNameT.eSHOWORDER)
            If t2 <> "" Then p_showorder = (t2 = "SHOWORDER")

            t2 = getParameter(pNameT.eSHOWPOINTLBL)
            If t2 <> "" Then p_showPointLabels = (t2 = "SHOWPOINTLBL")

            t2 = getParameter(pNameT.eDECIMALS)
            ' isDigits guards CInt, so a bad value is simply ignored instead of raising an error.
            If isDigits(t2) Then p_decimals = CInt(t2)

            t2 = getParameter(pNameT.eASLEFTMOUSEBUTTON)
            If isDigits(t2) Then mouseClickKey = CInt(t2)

            t2 = getParameter(pNameT.eAUTOMODEPATHWIDTH)
            ' These two keys are converted without a digit test, so a non-numeric value raises an
            ' error and ends in L99.
            If t2 <> "" Then p_autoModePathWidth = CInt(t2)

            t2 = getParameter(pNameT.eMINPIXELSEARLYWOOD)
            If t2 <> "" Then p_minPixelsEarlyWood = CInt(t2)

            t2 = getParameter(pNameT.eFONTSINPOSFILES)
            If t2 <> "" Then p_fontsInPosFiles = t2 = "T"

            t2 = getParameter(pNameT.ePOPCOMMENTSBOX)
            If t2 <> "" Then p_PopCommentsBox = t2 = "T"

            t2 = getParameter(pNameT.eLATEWOODSHRINK)
            ' The value is a percentage clamped to 30..130, with 100 used outside that range. "85"
            ' gives 0.85, while "20" becomes 100 and gives 1.0.
            If t2 <> "" And isDigits(t2) Then
                i = CInt(t2)
                If i < 30 Or i > 130 Then i = 100
                p_LateWoodShrink = i / 100
            End If

            t2 = getParameter(pNameT.eLASTWINSTATMAXIM)
            ' Only "WINMAXIMIZED" changes the window; any other value leaves its state as it is.
            If t2 = "WINMAXIMIZED" Then frmMain.WindowState = FormWindowState.Maximized

            t2 = getParameter(pNameT.eSHOWALLFEATURES)
            If t2 <> "" Then p_showAllFeatures = (t2 = "T")

            t2 = getParameter(pNameT.eBOLDEDPOINTMARKS)
            If t2 <> "" Then p_boldedPointMarks = t2 = "T"

            t2 = getParameter(pNameT.eREMINDOFDISTTOPITH)
            If t2 <> "" Then p_remindOfDistToPith = t2 = "T"

            t2 = getParameter(pNameT.eAUTOMATICIMAGEANDCURVESCROLLING)         '1.0.3
            If t2 <> "" Then p_AutomaticImageAndCurveScrolling = t2 = "T"

            t2 = getParameter(pNameT.eSHOWDENDRODATAMODES)
            If t2 <> "" Then p_ShowDendroDataModes = t2 = "T"


            t2 = getParameter(pNameT.ePROJECTNAME)
            If t2 <> "" Then p_projectName = t2

            t2 = getParameter(pNameT.ePROJECTFILESPATH)
            If t2 <> "" Then p_projectFilesPath = t2

            t2 = getParameter(pNameT.eALWAYSSHOWPROJECTSETTINGS)
            If t2 <> "" Then p_alwaysShowProjectSettings = t2 = "T"
            ' The menu check is synced even when the key is absent, so it always reflects the
            ' field.
            frmMain.mnuAlwaysShowProjectDirectorySettingsOnStartup.Checked = p_alwaysShowProjectSettings

            t2 = getParameter(pNameT.ePROJECTIMGPATH)
            If t2 <> "" Then p_projectImgPath = t2

            t2 = getParameter(pNameT.ePROJECTPOSPATH)
            If t2 <> "" Then p_projectPosPath = t2

            t2 = getParameter(pNameT.eLASTMODE)
            ' The inverse of the mode encoding in saveParam. Single-points, dendro-compatible and
            ' late/early-wood are first all cleared. Then -2 turns on curve data with single
            ' points, ungrouped; -1 turns on single points; 0 leaves all off; 1 turns on
            ' dendro-compatible; 2 turns on dendro-compatible with late and early wood. Any other
            ' number leaves all three off.
            If aNumber(t2) Then
                p_singlePointsMode = False : p_dendroCompatible = False : p_lateAndEarlyWood = False
                Select Case CInt(t2)
                    'Alternatives resulting from pressing in deltamode
                    Case -2
                        p_curveData = True : p_singlePointsMode = True : groupedData = False
                    Case -1
                        p_singlePointsMode = True

                    Case 0

                    Case 1
                        p_dendroCompatible = True

                    Case 2
                        p_dendroCompatible = True
                        p_lateAndEarlyWood = True
                End Select
                '1.2.1 to be set after project name is established
            End If
            ' The text is parsed into the use_ set, and transferFontSettings then copies it to the
            ' saved p_ set, so both agree after loading. The copy also runs when parsing was
            ' rejected, in which case it copies the unchanged values.
            t2 = getParameter(pNameT.eFONTINFO)
            If t2 <> "" Then
                distributeFontSettings(t2)
                transferFontSettings()
            End If

            t2 = getParameter(pNameT.eDPIVALUE)
            If aNumber(t2) Then
                ' Accepted only between 25.399 and 10000. "25.4" is taken and switches on pixel
                ' mode through dpiForPixels, while "20000" is ignored and 1200 stays.
                f = CValSng(t2)
                If f >= 25.399 And f <= 10000 Then dpivalue = f
            End If

            '-------------------------------------------------------------------------
            '1.0.2 - settings for valid in blue, however must be used here
            '1.0.2 - also, these parameters are used by coorecorderblue only
            updateCIRelatedDataAccordingToParameters()       '1.0.2

            t2 = getParameter(pNameT.ecurveData)
            ' Assigned unconditionally, so an absent key sets the text to "" or Nothing.
            p_curveDataTxt = t2

            t2 = getParameter(pNameT.eCDENDROEXEFILE)                ' 1.3.4
            ' A path to a missing file, or any path while the license has not been accepted, is
            ' cleared, and the cleared key is written to disk at once with save True.
            If t2 <> "" Then
                If Not lookfile(t2) Then t2 = ""
                If Not paramFileAdmin.hasAcceptedLicense Then t2 = ""
                If t2 = "" Then
                    setParameter(pNameT.eCDENDROEXEFILE, "", True)
                Else
                    frmMain.p_CDendroExeFileName = t2                 ' 1.3.4
                End If

            End If

        End If
        Exit Sub
L99:
        ' Deletes the parameter file through paramFileAdmin, so a file that cannot be parsed is
        ' not read again on the next start.
        paramFileAdmin.killParamFile()
    End Sub
    ''' <summary>
    ''' Applies the CI flags, the collector count and each collector's encoded settings from pData.
    ''' The count is accepted only from 1 to 8, although ten collector keys exist. Each collector
    ''' from 1 to p_CICollectors finds its key through its collectorId, and if no key matches, that
    ''' collector is left as it is.
    ''' </summary>
    Public Sub updateCIRelatedDataAccordingToParameters()                       '1.0.2
        Dim s1 As String, i As Integer, pNametmp As pNameT, t2 As String

        s1 = getParameter(pNameT.eCI_MEASUREMENTSENABLE)
        If s1 <> "" Then p_CI_MeasurementsEnable = s1 = "T"

        s1 = getParameter(pNameT.eCALIBRATIONENABLE)
        If s1 <> "" Then p_CI_CalibrationEnable = s1 = "T"

        s1 = getParameter(pNameT.eREMINDMEABOUTCALIBRATION)
        If s1 <> "" Then p_remindMeAboutCalibration = s1 = "T"
        ' Called whether or not the reminder key was present, so the form's check mark follows the
        ' field.
        frmMain.setCheckOfRemindMeAboutCalibration()

        s1 = getParameter(pNameT.eCIFRAMEDISPLAY)
        If s1 <> "" Then p_CIFrameDisplay = s1 = "T"

        t2 = getParameter(pNameT.eCICOLLECTORS)                              '1.0.2
        If t2 <> "" And isDigits(t2) Then
            i = CInt(t2)
            If i >= 1 And i <= 8 Then Update_p_CICollectors(i)
        End If

        For i = 1 To p_CICollectors
            If getpNameT(p_CICollector(i).collectorId, pNametmp) Then  '1.0.2
                s1 = getParameter(pNametmp)
                If s1 <> "" Then p_CICollector(i).decodeParameters(s1)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Creates the default latewood (id -1) and earlywood (id -2) collectors. It then fills slots 0
    ''' to p_CICollectors, so the array must already have that upper bound. Slot 0 becomes the
    ''' collector for data read from .pos files and is also kept in p_FilesCICollector; the rest are
    ''' named "Regular" plus their index.
    ''' </summary>
    Private Sub createCICollectors()
        'Default CICollector for Latewood and fullring points
        p_defaultLatewoodCICollector = New CICollector(-1)
        p_defaultLatewoodCICollector.aaName = "DefaultLatewood"
        p_defaultLatewoodCICollector.setDefaults(True)
        p_defaultEarlywoodCICollector = New CICollector(-2)
        p_defaultEarlywoodCICollector.aaName = "DefaultEarlywood"
        p_defaultEarlywoodCICollector.setDefaultsForEarlywood()

        'CICollector goes by default to coordinates file
        '(providing that is properly set up, corresponding parameter is set
        '
        ' This could be moved elsewhere
        p_CICollector(0) = p_FilesCICollector
        Dim i As Integer
        For i = 0 To p_CICollectors
            '1.0.2 Create collectors
            p_CICollector(i) = New CICollector(i)

            If i = 0 Then
                With p_CICollector(0)
                    .aaName = "As read from file"
                    .comment = "..as retrieved from a .pos file"
                End With
                p_FilesCICollector = p_CICollector(0)  ' 1.2.3
            Else
                p_CICollector(i).aaName = "Regular " & i.ToString
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Clears the data of collectors 1 to p_CICollectors but not slot 0, then the temporary
    ''' collectors of frmSetupBlue if that form exists.
    ''' </summary>
    Public Sub p_CICollectors_ClearData() '1.0.2
        Dim i As Integer
        If p_CICollector IsNot Nothing Then

            For i = 1 To p_CICollectors

                If p_CICollector(i) IsNot Nothing Then p_CICollector(i).clearData()
            Next

        End If

        If frmSetupBlue IsNot Nothing Then frmSetupBlue.clearTmpCICollectors()
    End Sub

    ''' <summary>
    ''' Grows the array only when the new count exceeds its highest index. ReDim Preserve keeps
    ''' existing collectors, and only empty slots from 1 upward get a new collector, without the
    ''' "Regular" name createCICollectors gives. A smaller count just lowers p_CICollectors; higher
    ''' entries stay in the array but are skipped by the loops. Going from 0..4 to 6 creates slots 5
    ''' and 6.
    ''' </summary>
    Public Sub Update_p_CICollectors(ByVal newCICollectorNumber As Integer)                           '1.0.2
        Dim i As Integer
        If p_CICollector Is Nothing OrElse _
            newCICollectorNumber > (p_CICollector.Length - 1) Then
            If p_CICollector Is Nothing Then
                ReDim p_CICollector(newCICollectorNumber)
            Else
                ReDim Preserve p_CICollector(newCICollectorNumber)
            End If
            For i = 1 To newCICollectorNumber
                If p_CICollector(i) Is Nothing Then p_CICollector(i) = New CICollector(i)
            Next i
        End If
        p_CICollectors = newCICollectorNumber
    End Sub

    ''' <summary>
    ''' Unlike p_CICollectors_ClearData, this also clears slot 0, the .pos-file collector.
    ''' </summary>
    Public Sub CIDataInvalidate()
        Dim i As Integer
        For i = 0 To p_CICollectors
            p_CICollector(i).clearData()
        Next
    End Sub


    ''' <summary>
    ''' True when CI measurement is on and any collector from 0 up is enabled, shown and holds more
    ''' than one data entry. An error, such as an empty slot, ends at L0 with the default False.
    ''' </summary>
    Public Function plotColorChannel() As Boolean       '1.0.2 Have ANY active CI data
        On Error GoTo L0: Dim i As Integer
        For i = 0 To p_CICollectors

            With p_CICollector(i)
                If p_CI_MeasurementsEnable AndAlso .collectorEnabled AndAlso .showCIData AndAlso .CIDatas > 1 Then
                    Return True
                End If
            End With
        Next
L0:
    End Function

    ''' <summary>
    ''' For each enabled, shown collector holding an entry for the ring, it appends the first letter
    ''' of the channel and the value rounded by CRound. A Blue value of 124 adds "B124". Negative
    ''' values are skipped. When calibration is active for any colour, the uncalibrated values
    ''' follow in parentheses on a second line. A negative ring, or any error, gives "" or Nothing.
    ''' </summary>
    Public Function plotColorChannelData(ByVal ringNumber As Integer) As String    ' 1.0.2
        'Get all active color levels (origcolor or calibrated color into a readable string

        On Error GoTo L0
        Dim i As Integer, s As String = "", cc As CColor, c As Double, t2 As String = ""
        If ringNumber < 0 Then Return ""
        For i = 0 To p_CICollectors

            With p_CICollector(i)
                If p_CI_MeasurementsEnable AndAlso .collectorEnabled AndAlso .showCIData AndAlso .maxIndex >= ringNumber Then
                    cc = .colorArray(ringNumber)
                    c = cc.origOrCalibratedColor()      ' If calibration is used - then calibration
                    If c >= 0 Then
                        s = s & Mid(.channel, 1, 1) & CRound(c, 0)
                        If calibrationLookup._calibrationHolder.calibrationActiveForSomeColor Then
                            If t2 <> "" Then t2 &= ","
                            t2 &= cc.origColor.ToString
                        End If
                    End If
                End If
            End With
        Next
        If t2 <> "" Then s &= vbCrLf & "       (" & t2 & ")"
        Return s
L0:
    End Function

    ''' <summary>
    ''' With CI measurement on, marks every entry of each enabled, shown collector, slot 0 included,
    ''' with calibrated colour -1.
    ''' </summary>
    Public Sub resetCalibrationCalc()       '1.0.2
        Dim j As Integer, i As Integer
        If p_CI_MeasurementsEnable Then

            For j = 0 To p_CICollectors
                With p_CICollector(j)
                    If .collectorEnabled AndAlso .showCIData Then
                        For i = 0 To .maxIndex()
                            .setCalibratedColor(i, -1)
                        Next
                    End If
                End With
            Next
        End If
    End Sub

    ''' <summary>
    ''' Counts enabled collectors from 1 upward; slot 0 is not included.
    ''' </summary>
    Public Function enabledCICollectors() As Integer
        Dim j As Integer
        Dim n As Integer = 0
        For j = 1 To p_CICollectors
            With p_CICollector(j)
                If .collectorEnabled Then n += 1
            End With
        Next
        Return n
    End Function

    ''' <summary>
    ''' Counts enabled collectors from 1 upward whose writeDeltaCI matches getPlusCollector, and
    ''' remembers the first one found. Only when exactly one matches is it returned in aCICollector;
    ''' then the result and CIDataAvailable are True if it holds more than 3 data entries. Two
    ''' matching collectors set suchCICollectors to 2, return False and leave aCICollector
    ''' unchanged.
    ''' </summary>
    Public Function getDeltaCICollector(ByVal getPlusCollector As Boolean, _
                                        ByRef aCICollector As CICollector, _
                                        ByRef CIDataAvailable As Boolean, _
                                        ByRef suchCICollectors As Integer) _
                                        As Boolean
        Dim CICollectors As Integer = 0
        Dim CICollectorToBeReturned As Integer = 0
        Dim deltaRequested As Boolean = False
        Dim j As Integer
        For j = 1 To p_CICollectors
            With p_CICollector(j)
                If .collectorEnabled _
                    And ((getPlusCollector And .writeDeltaCI) _
                    Or (Not getPlusCollector And Not .writeDeltaCI)) Then
                    CICollectors += 1
                    If CICollectorToBeReturned = 0 Then CICollectorToBeReturned = j

                End If
            End With
        Next
        suchCICollectors = CICollectors
        CIDataAvailable = False
        If CICollectors = 1 Then
            aCICollector = p_CICollector(CICollectorToBeReturned)
            If aCICollector.CIDatas > 3 Then CIDataAvailable = True : deltaRequested = True
        End If
        Return deltaRequested
    End Function

    ''' <summary>
    ''' Returns True at the first enabled collector with writeDeltaCI; otherwise it ends with the
    ''' default False.
    ''' </summary>
    Public Function deltaCIGenerationRequested() As Boolean
        'Check for any deltaCI request
        Dim i As Integer
        Dim found As Boolean = False

        For i = 1 To p_CICollectors
            With p_CICollector(i)
                If .collectorEnabled And .writeDeltaCI Then found = True
            End With
            If found Then Return True
        Next
    End Function
    ''' <summary>
    ''' Needs exactly one enabled collector with writeDeltaCI and exactly one without, each with
    ''' more than 3 data entries. For each side that fails, errorMsg gets either an "exactly one"
    ''' message or, when one exists but lacks data, a message naming it. Two messages are joined by
    ''' a newline.
    ''' </summary>
    Public Function deltaCIGenerationEnabled(ByRef errorMsg As String) As Boolean 'Check if there presence exactly one deltaCI request
        Dim plusCICollector As CICollector = Nothing
        Dim minusCICollector As CICollector = Nothing
        Dim suchPlusCICollectors As Boolean = False
        Dim suchMinusCICollectors As Boolean = False
        Dim plusCICollectorsFound As Integer = 0
        Dim minusCICollectorsFound As Integer = 0
        Dim plusCICollectorDeltaCI As Boolean
        Dim minusCICollectorDeltaCI As Boolean

        plusCICollectorDeltaCI = getDeltaCICollector(True, plusCICollector, suchPlusCICollectors, plusCICollectorsFound)
        minusCICollectorDeltaCI = getDeltaCICollector(False, minusCICollector, suchMinusCICollectors, minusCICollectorsFound)

        errorMsg = ""
        If plusCICollectorDeltaCI = False Then
            If plusCICollectorsFound <> 1 Then
                errorMsg = "There should be exactly one enabled CICollector with ""Write delta CI"" checked!"
            ElseIf suchPlusCICollectors = False Then
                errorMsg = "There is still no CI data generated for """ & plusCICollector.collectorNumber.ToString & _
                    " " & plusCICollector.comment & """"
            End If
        End If

        If minusCICollectorDeltaCI = False Then
            If minusCICollectorsFound <> 1 Then
                If errorMsg <> "" Then errorMsg &= vbNewLine
                errorMsg &= "There should be exactly one enabled CICollector WITHOUT ""Write delta CI"" checked!"
            ElseIf suchMinusCICollectors = False Then
                If errorMsg <> "" Then errorMsg &= vbNewLine
                errorMsg &= "There is still no CI data generated for """ & minusCICollector.collectorNumber.ToString & _
                    " " & minusCICollector.comment & """"
            End If

        End If

        Return plusCICollectorDeltaCI And minusCICollectorDeltaCI
    End Function

    ''' <summary>
    ''' True when CI measurement is on and any enabled collector from 1 upward asks for any CI
    ''' output. Otherwise it ends with the default False.
    ''' </summary>
    Public Function CIDataRequested() As Boolean
        Dim i As Integer
        If p_CI_MeasurementsEnable Then
            For i = 1 To p_CICollectors
                With p_CICollector(i)
                    If .collectorEnabled AndAlso (.addToCoordfile Or .writeColorWid Or .write256Wid Or .writeDeltaCI) Then
                        Return True
                    End If
                End With
            Next
        End If
    End Function

    ''' <summary>
    ''' Returns False only when no CI output is requested at all, and otherwise returns True.
    ''' Collectors needing output but holding fewer than 3 entries set errorWithCIData and are
    ''' listed in errMsg, which is assigned only in that case.
    ''' </summary>
    Public Function CIDataRequested(ByRef errorWithCIData As Boolean, ByRef errMsg As String) As Boolean
        'Check if CIData is requested, but not generated for required collectors
        'Set errormessage in errMsg if necessary and errorWithCIData
        If Not CIDataRequested() Then Return False

        'Some data is needed

        Dim notGenerated(p_CICollectors) As Boolean 'Flag if a collector requires CIData but has not got it
        Dim missingCIData As Boolean = False
        Dim i As Integer
        For i = 1 To p_CICollectors
            With p_CICollector(i)
                If .collectorEnabled AndAlso (.addToCoordfile Or .writeColorWid Or .write256Wid Or .writeDeltaCI) _
                    AndAlso .CIDatas < 3 Then notGenerated(i) = True : missingCIData = True
            End With
        Next

        If missingCIData Then
            errMsg = "CI data not generated but required for the following CI collectors:"
            For i = 1 To p_CICollectors
                If notGenerated(i) Then
                    With p_CICollector(i)
                        errMsg &= ControlChars.NewLine & .collectorNumber.ToString & ":" & .comment
                    End With
                End If
            Next
        End If
        errorWithCIData = missingCIData
        Return True
    End Function

    ''' <summary>
    ''' Scans collectors from slot 0 up for those that are enabled and set to add to the coordinate
    ''' file. With none it returns Nothing and leaves errMsg alone. With more than one, or with one
    ''' holding no data, it returns Nothing and appends a message, so the caller should start errMsg
    ''' empty. Otherwise it returns that single collector.
    ''' </summary>
    Public Function getCICollectorForPosFile(ByRef errMsg As String) As CICollector
        Dim CICollectorToBereturned As Integer = -1
        Dim CICollectors As Integer = 0
        Dim j As Integer
        For j = 0 To p_CICollectors
            With p_CICollector(j)
                'Visit all enabled CI collector for POS file
                If .collectorEnabled And .addToCoordfile Then
                    CICollectors += 1
                    CICollectorToBereturned = j
                End If
            End With
        Next


        getCICollectorForPosFile = Nothing
        If CICollectors >= 1 Then
            With p_CICollector(CICollectorToBereturned)
                If CICollectors > 1 Then
                    errMsg &= "Only ONE enabled CI collector may output CI data to the .pos file!"
                ElseIf .CIDatas = 0 Then
                    errMsg &= "There is no CI data available for CICollector " & .collectorNumber.ToString & _
                        ":" & .comment
                Else
                    getCICollectorForPosFile = p_CICollector(CICollectorToBereturned)
                End If
            End With
        End If
    End Function

    Public Function dpiForPixels() As Boolean
        'DPI mode set?
        Dim test As Double = 1.2
        ' Formatting 1.2 under the current culture gives "1.2" or "1,2", so the second character
        ' is the decimal separator. It is used to build "25,4" for comparison.
        Dim ch As String = Mid(test.ToString, 2, 1)     'Find comma between 1 and 2
        Dim t3 As String = "25" & ch & "4"
        ' True when dpivalue, rounded to one decimal, reads 25.4 in either notation. A dpivalue of
        ' 25.4 gives True, and 1200 gives False.
        Return CRound(dpivalue, 1) = "25.4" Or CRound(dpivalue, 1) = t3
    End Function

    ''' <summary>
    ''' Sizes all arrays from the enums, sets both colour sets to black and gives pData fresh empty
    ''' slots. The brushes and pens stay empty until createFonts runs, so setStdFonts or
    ''' restoreFontSettings must follow before drawing. It then recreates the CI collectors.
    ''' </summary>
    Private Sub doAllocate()
        ReDim use_fontColor(ePointTypeT.eMAXPNT), p_fontColor(ePointTypeT.eMAXPNT)
        ReDim pData(pNameT.eMAXPNAME)
        Dim j As ePointTypeT
        For j = 0 To ePointTypeT.eMAXPNT
            use_fontColor(j) = Color.Black
            p_fontColor(j) = Color.Black
        Next
        ReDim drawBrushes(ePointTypeT.eMAXPNT), penlines(ePointTypeT.eMAXPNT, 1) 'Plot 0, small 1
        createCICollectors()    'Collector trace
    End Sub


    ''' <summary>
    ''' Undoes unsaved font changes by copying the saved p_ set back to the use_ set, then rebuilds
    ''' the fonts, brushes and pens.
    ''' </summary>
    Public Sub restoreFontSettings()
        pointAttrib.use_NumFontSize = pointAttrib.p_NumFontSize
        pointAttrib.use_NumFontBold = pointAttrib.p_NumfontBold
        pointAttrib.use_LblFontSize = pointAttrib.p_LblFontSize
        pointAttrib.use_LblFontBold = pointAttrib.p_LblFontBold
        Dim j As ePointTypeT
        For j = 0 To ePointTypeT.eMAXPNT
            use_fontColor(j) = p_fontColor(j)
        Next
        createFonts()
    End Sub

    ''' <summary>
    ''' Defaults are 8-point numbers and 10-point labels, not bold, with all colours black except
    ''' red for disabled points and green for seasonwood points. The use_ colour array must already
    ''' be allocated by doAllocate. The final transfer makes these defaults the saved set too.
    ''' </summary>
    Public Sub setStdFonts()  'Inits

        pointAttrib.use_NumFontSize = 8
        pointAttrib.use_NumFontBold = False
        pointAttrib.use_LblFontSize = 10
        pointAttrib.use_LblFontBold = False
        Dim j As ePointTypeT
        For j = 0 To ePointTypeT.eMAXPNT
            use_fontColor(j) = Color.Black
        Next
        use_fontColor(ePointTypeT.eDISABLEPNT) = Color.Red
        use_fontColor(ePointTypeT.eSEASONWOODPNT) = Color.Green

        createFonts()
        transferFontSettings()

    End Sub
    ''' <summary>
    ''' Each old font, brush and pen is disposed before being replaced, to release its drawing
    ''' resources. With bold point marks, pen widths are 2 normally and 5 when selected. Otherwise
    ''' they are 1 and 4, except that mark points use 2 for the normal pen.
    ''' </summary>
    Private Sub createFonts()
        'Problem: there should be ONE shared pair of drawBrushes AND ONE shared pair of penlines
        Dim j As ePointTypeT
        Dim t As FontStyle
        Dim bsz As Integer, dsz As Integer
        If pointAttrib.use_NumFontBold Then t = FontStyle.Bold Else t = FontStyle.Regular
        If use_NumFont IsNot Nothing Then use_NumFont.Dispose()
        use_NumFont = New Font("Arial", pointAttrib.use_NumFontSize, t)
        If pointAttrib.use_LblFontBold Then t = FontStyle.Bold Else t = FontStyle.Regular
        If use_LabelFont IsNot Nothing Then use_LabelFont.Dispose()
        use_LabelFont = New Font("Arial", pointAttrib.use_LblFontSize, t)

        'Create drawBrushes
        For j = 0 To ePointTypeT.eMAXPNT 'Also attach selected / not selected here

            If p_boldedPointMarks Then
                'thick
                bsz = 2 : dsz = 5
            Else
                'thin
                bsz = 1 : If j = ePointTypeT.eMARKPNT Then bsz = 2
                dsz = 4
            End If
            If drawBrushes(j) IsNot Nothing Then drawBrushes(j).Dispose()
            drawBrushes(j) = New System.Drawing.SolidBrush(use_fontColor(j))

            If penlines(j, 0) IsNot Nothing Then penlines(j, 0).Dispose()
            penlines(j, 0) = New Pen(use_fontColor(j), bsz)
            If penlines(j, 1) IsNot Nothing Then penlines(j, 1).Dispose()
            penlines(j, 1) = New Pen(use_fontColor(j), dsz)

        Next
    End Sub


    ''' <summary>
    ''' Returns the module's shared brush. The next createFonts disposes and replaces it, so callers
    ''' should neither keep nor dispose it.
    ''' </summary>
    Public Function use_Brush(ByVal pointType As ePointTypeT) As System.Drawing.SolidBrush 'Used by FindLine
        Return drawBrushes(pointType)
    End Function

    Public Function use_Pen(ByVal pointType As ePointTypeT, ByVal selected As Boolean) As System.Drawing.Pen 'Called from FindLine or hereunder
        ' A selected point gets the wider pen at index 1. The pens share the ownership rule of
        ' use_Brush.
        Dim i As Integer = IIf(selected, 1, 0)
        Return penlines(pointType, i)

    End Function

    Public Function currentFontInfo() As String         'Create string to be written in c5 file
        Dim s As String = ""
        Dim f As String
        ' Layout is number size, T or F for bold, label size, T or F, then one OLE colour integer
        ' per point type. Defaults of 8 regular and 10 regular, with colours black, red, green,
        ' black, black, give 8 F 10 F followed by 0 255 32768 0 0.
        Dim t As String = CStr(pointAttrib.use_NumFontSize) & CStr(IIf(pointAttrib.use_NumFontBold, " T ", " F ")) & _
                CStr(pointAttrib.use_LblFontSize) & CStr(IIf(pointAttrib.use_LblFontBold, " T ", " F "))
        Dim j As Integer
        For j = 0 To ePointTypeT.eMAXPNT
            s = s & " " & ColorTranslator.ToOle(use_fontColor(j)).ToString
        Next
        f = t & s : Return f
    End Function
    ''' <summary>
    ''' Same layout as currentFontInfo but built from the saved p_ set; this is the text saveParam
    ''' stores.
    ''' </summary>
    Private Function savedFontInfo() As String         'Create string to be written in c5 file
        Dim s As String = ""
        Dim f As String
        Dim t As String = CStr(pointAttrib.p_NumFontSize) & CStr(IIf(pointAttrib.p_NumfontBold, " T ", " F ")) & _
                CStr(pointAttrib.p_LblFontSize) & CStr(IIf(pointAttrib.p_LblFontBold, " T ", " F "))
        Dim j As Integer
        For j = 0 To ePointTypeT.eMAXPNT
            s = s & " " & ColorTranslator.ToOle(p_fontColor(j)).ToString
        Next
        f = t & s : Return f
    End Function

    ''' <summary>
    ''' Parses the currentFontInfo layout into the use_ set. Each size must be digits within 8..14.
    ''' Parsing stops at the first failure and returns False, but the number font may already have
    ''' changed. For example, "9 T 20 …" sets a bold 9-point number font, rejects the label size and
    ''' does not rebuild fonts. A colour that is not digits becomes black. Only full success
    ''' rebuilds fonts and returns True.
    ''' </summary>
    Public Function distributeFontSettings(ByRef s As String) As Boolean 'Called from distributeSettings and takeFontSettings
        On Error GoTo L0
        Dim i As Integer, t As String, f As Short
        Dim p As Integer = 1

        t = getword(s, p)
        If isDigits(t) Then
            f = CShort(t)
            If f >= 8 And f <= 14 Then
                pointAttrib.use_NumFontSize = f
                pointAttrib.use_NumFontBold = getword(s, p) = "T"
                t = getword(s, p)
                If isDigits(t) Then
                    f = CShort(t)
                    If f >= 8 And f <= 14 Then
                        pointAttrib.use_LblFontSize = f
                        pointAttrib.use_LblFontBold = getword(s, p) = "T"
                        For i = 0 To ePointTypeT.eMAXPNT
                            t = getword(s, p)
                            If isDigits(t) Then use_fontColor(i) = ColorTranslator.FromOle(CInt(t)) Else use_fontColor(i) = Color.Black
                        Next
                        createFonts()
                        Return True
                    End If
                End If
            End If
        End If
L0:
    End Function
    Public Sub takeFontSettings(ByVal numFontSize As Integer, ByVal numFontBold As Boolean, _
                                ByVal lblFontSize As Integer, ByVal lblFontBold As Boolean, _
                                ByVal col0 As Integer, ByVal col1 As Integer, _
                                ByVal col2 As Integer, ByVal col3 As Integer, _
                                ByVal col4 As Integer)
        ' Builds the same text layout so all checks in distributeFontSettings apply. Only the use_
        ' set changes; the saved set follows only when transferFontSettings is called.
        Dim t As String = numFontSize.ToString & IIf(numFontBold, " T ", " F ").ToString & _
            lblFontSize.ToString & CStr(IIf(lblFontBold, " T ", " F "))
        Dim s As String = col0.ToString & " " & col1.ToString & " " & col2.ToString & _
            " " & col3.ToString & " " & col4.ToString
        t = t & s
        distributeFontSettings(t)
    End Sub

    ''' <summary>
    ''' Makes the settings in use the ones that savedFontInfo, and so saveParam, will write.
    ''' </summary>
    Public Sub transferFontSettings()           'called from setStdFonts / readparameter
        pointAttrib.p_NumFontSize = pointAttrib.use_NumFontSize
        pointAttrib.p_NumfontBold = pointAttrib.use_NumFontBold
        pointAttrib.p_LblFontSize = pointAttrib.use_LblFontSize
        pointAttrib.p_LblFontBold = pointAttrib.use_LblFontBold
        Dim j As ePointTypeT
        For j = 0 To ePointTypeT.eMAXPNT
            p_fontColor(j) = use_fontColor(j)
        Next
    End Sub
    Public Function use_Color(ByRef pointType As ePointTypeT) As System.Drawing.Color
        Return use_fontColor(pointType)
    End Function

    Public Function use_Penline(ByRef pointType As ePointTypeT, ByVal selected As Boolean) As System.Drawing.Pen
        'Called from FindLine(?) and from here
        Dim i As Integer = IIf(selected, 1, 0)
        Return penlines(pointType, i)
    End Function
    Public Function use_NumFontSize() As Integer
        Return pointAttrib.use_NumFontSize
    End Function
    Public Function use_NumFontBold() As Boolean
        Return pointAttrib.use_NumFontBold
    End Function
    Public Function use_LblFontSize() As Integer
        Return pointAttrib.use_LblFontSize
    End Function
    Public Function use_LblFontBold() As Boolean
        Return pointAttrib.use_LblFontBold
    End Function
    ''' <summary>
    ''' Stores each regular collector's encoded settings under the key matching its collectorId,
    ''' without writing the file. Slot 0 is not saved, and a collector whose Id matches no key is
    ''' skipped.
    ''' </summary>
    Public Sub saveCICollectorParameters()      'Save all CICollector parameters
        Dim j As Integer, pNameTmp As pNameT
        For j = 1 To p_CICollectors
            If getpNameT(p_CICollector(j).collectorId, pNameTmp) Then
                setParameter(pNameTmp, p_CICollector(j).encodeParameters, False)
            End If
        Next
    End Sub

    '-------------------------------------------------------------------------
    Public Sub saveParam(ByVal path As String)
        On Error GoTo L0

        Dim i As Integer, f As Integer
        saveCICollectorParameters()

        i = CShort(Len(path))
        If i > 0 Then
            If scanback(Replace(path, "/", "\"), i, "\"c) Then
                p_lastPath = Mid(path, 1, i - 1) 'p_lastpath
            End If
        End If
        setParameter(pNameT.eLASTPATH, p_lastPath, False)
        setParameter(pNameT.eSHOWORDER, CStr(IIf(p_showorder, "SHOWORDER", "NOSHOW")), False)
        setParameter(pNameT.eSHOWPOINTLBL, CStr(IIf(p_showPointLabels, "SHOWPOINTLBL", "NOSHOWLBL")), False)
        setParameter(pNameT.eDECIMALS, CStr(p_decimals), False)
        setParameter(pNameT.eFONTINFO, savedFontInfo(), False)
        setParameter(pNameT.eASLEFTMOUSEBUTTON, CStr(mouseClickKey), False)

        ' Encodes the mode for LASTMODE as the inverse of distributeSettings. With dendro mode
        ' off, curve data gives -2, single points -1 and otherwise 0. With dendro mode on, it
        ' gives 2 when late and early wood are on, otherwise 1.
        If Not p_dendroCompatible Then
            If p_curveData Then
                f = -2 'spm=true normally
            ElseIf p_singlePointsMode Then
                f = -1
            Else
                f = 0
            End If
        ElseIf p_lateAndEarlyWood Then
            f = 2
        Else
            f = 1
        End If

        setParameter(pNameT.eLASTMODE, CStr(f), False)
        setParameter(pNameT.eDPIVALUE, CRound(dpivalue, 1), False)     '1.3.3
        setParameter(pNameT.eMINPIXELSEARLYWOOD, CStr(p_minPixelsEarlyWood), False)
        setParameter(pNameT.eAUTOMODEPATHWIDTH, CStr(p_autoModePathWidth), False)

        setParameter(pNameT.eFONTSINPOSFILES, CStr(IIf(p_fontsInPosFiles, "T", "F")), False)
        setParameter(pNameT.ePOPCOMMENTSBOX, CStr(IIf(p_PopCommentsBox, "T", "F")), False)

        ' Stored as a whole percentage, so a shrink of 0.85 becomes 85, read back within 30..130.
        setParameter(pNameT.eLATEWOODSHRINK, CRound(p_LateWoodShrink * 100, 0), False)
        setParameter(pNameT.eLASTWINSTATMAXIM, CStr(IIf(frmMain.WindowState = System.Windows.Forms.FormWindowState.Maximized, _
                                    "WINMAXIMIZED", "WINNORM")), False)
        setParameter(pNameT.eSHOWALLFEATURES, CStr(IIf(p_showAllFeatures, "T", "F")), False)
        setParameter(pNameT.ecurveData, p_curveDataTxt, False)
        setParameter(pNameT.eBOLDEDPOINTMARKS, CStr(IIf(p_boldedPointMarks, "T", "F")), False)
        setParameter(pNameT.eREMINDOFDISTTOPITH, CStr(IIf(p_remindOfDistToPith, "T", "F")), False)

        setParameter(pNameT.eCDENDROEXEFILE, frmMain.p_CDendroExeFileName, False) '1.2.5

        setParameter(pNameT.eCI_MEASUREMENTSENABLE, CStr(IIf(p_CI_MeasurementsEnable, "T", "F")), False)
        setParameter(pNameT.eCALIBRATIONENABLE, CStr(IIf(p_CI_CalibrationEnable, "T", "F")), False)
        setParameter(pNameT.eREMINDMEABOUTCALIBRATION, CStr(IIf(p_remindMeAboutCalibration, "T", "F")), False)
        setParameter(pNameT.eCIFRAMEDISPLAY, CStr(IIf(p_CIFrameDisplay, "T", "F")), False)
        setParameter(pNameT.eCICOLLECTORS, p_CICollectors.ToString, False) '1.0.2

        setParameter(pNameT.eAUTOMATICIMAGEANDCURVESCROLLING, CStr(IIf(p_AutomaticImageAndCurveScrolling, "T", "F")), False) '1.0.3
        ' This save True writes the file before the project keys below are refreshed. The final
        ' save True then writes it again with them, so each call with True rewrites the whole
        ' file.
        setParameter(pNameT.eSHOWDENDRODATAMODES, CStr(IIf(p_ShowDendroDataModes, "T", "F")), True)

        setParameter(pNameT.ePROJECTNAME, p_projectName, False) '1.2.3
        setParameter(pNameT.ePROJECTFILESPATH, p_projectFilesPath, False) '1.2.3
        setParameter(pNameT.eALWAYSSHOWPROJECTSETTINGS, CStr(IIf(p_alwaysShowProjectSettings, "T", "F")), False)
        setParameter(pNameT.ePROJECTIMGPATH, p_projectImgPath, False) '1.2.4
        setParameter(pNameT.ePROJECTPOSPATH, p_projectPosPath, True) '1.2.4

L0:
    End Sub

    ''' <summary>
    ''' In pixel mode the count passes through unchanged. Otherwise it converts to millimetres at
    ''' dpivalue, so 600 pixels at 1200 dpi give 12.7. An error returns 0.
    ''' </summary>
    Public Function mm(ByVal pixels As Integer) As Double
        On Error GoTo L0
        If dpiForPixels() Then
            Return pixels
        Else
            Return pixels * 25.4F / dpivalue
        End If
L0:
    End Function

    Public Function checkDPI(ByRef p As String) As Boolean 'Handle Foreign characters
        On Error GoTo L0 : Dim i As Integer : Dim f As Double
        ' Accepts whole numbers from 25 to 200000, or exactly 25.4. "300" passes, and "300.5"
        ' fails because f differs from its CInt value. This range differs from the 25.399..10000
        ' that distributeSettings accepts from the file.
        f = CVal(p) : i = CInt(f)
        If i >= 25 And i <= 200000 And (f = i Or f = 25.4) Then Return True
L0:
    End Function
    ''' <summary>
    ''' Turning curve data on forces single-points, ungrouped mode, while turning it off also
    ''' switches off vertical-line drawing. Either way frmMain.setVerticalLinesTool is called
    ''' afterwards.
    ''' </summary>
    Public Sub setCurveDataMode(ByVal doSetCurveData As Boolean)
        p_curveData = doSetCurveData
        If doSetCurveData Then
            p_singlePointsMode = True : groupedData = False
        Else
            p_verticalLineDraw = False
        End If
        frmMain.setVerticalLinesTool()
    End Sub

    Public Sub takeBoldedPointMarking(ByVal boldSetting As Boolean)
        ' Only sets the flag; pen widths change the next time createFonts runs.
        p_boldedPointMarks = boldSetting
    End Sub
    'Support functions for autoscrolling procedures.
    'Show vertical / horisontal bars
    'Visual feedback for displays of dendro data
    Public Enum seasonWoodTypeT As Integer 'Enum type for distinguishing between seasonwood subtypes
        ''' <summary>
        ''' Values are 0, 1 and 2, matching the cases of seasonWoodTypeText.
        ''' </summary>
        eFULLRING
        eEARLYWOOD
        eLATEWOOD
    End Enum


    Public Const std_colorFileExtension As String = "_BLUEVALUE" 'Extension for derived color file (1.1.3 Changed)
    Public Const std_fakedWidthFileExtension As String = "_BIWidFake" '1.3.5

End Module
