' Holds the program's global settings, both as typed p_ fields and as a string table pData indexed
' by pNameT, with pName giving each entry's keyword in the parameter file. readParameters matches
' each file line's first word against pName and stores the rest of the line. distributeSettings
' then makes each form and this module turn those strings into working values. writeParameters
' does the reverse, writing one "NAME value" line per entry. setupPNames must fill pName before
' any read, or no line can match; getParameter triggers the first read lazily.
Option Strict Off
Option Explicit On


Friend Module parameters
    ''' <summary>
    ''' Also the upper bound for the heavy-detrend frame length in setMinMaxEnclose.
    ''' </summary>
    Public Const d_minOverlap As Integer = 50
    '
#Region "Parameter name definitions"
    ''' <summary>
    ''' Values run 1 to 74 without gaps, because the read and write loops walk 1 To MAXPNAME and
    ''' index pName/pData directly. Index 0 is never used. A new parameter needs a value here, a
    ''' larger MAXPNAME and a keyword in setupPNames.
    ''' </summary>
    Public Enum pNameT
        ' Pfade:
        DECPATHP = 1  ' Path decadal files ended
        STDPATHP = 2
        '
        ' Misc. settings
        PLOT = 3
        FONT_SIZE_AND_NAME = 4
        '
        ' State of special algorithm version
        ALGORITHM = 5
        '
        ' Window settings
        INITWINDOWSTATEMAX = 6
        PLOTWIN = 7
        '
        ' Size of block for collections
        COLLECBLOCKLNG = 8
        COLLECBLOCKDIST = 9
        '
        ' Timelines:
        TIMELINESPARALLEL = 10
        TIMELINESCHAR = 11
        '
        ' CCBNDIFF threshold for plotting
        CCBNDIFFTHRESHOLD = 12
        '
        ' Elog calculation applied?
        DOAPPLYELOG = 13
        '
        ' what algorithm is it?
        ALGORITHMNAMESAVED = 14
        '
        eREMEMBERRWLPATHSEPARATELY = 15
        '
        ' startup
        eMATCHINGSTODISPLAY = 16
        eGLEICHLAUFIGKEIT = 17
        eCREAREFSETTING = 18
        '
        ' 940930
        eCOPYSAMPLECOMMENTSTOCOLLECTIONS = 19
        eBIGFONTFORCOLLECTIONMEMBERS = 20
        eENABLECROSSDATINGQUALITYFUNCTIONS = 21
        eDECSCALE001MM = 22
        eNOEARLYWOODEITHER = 23
        eSCALEFORRWSTDDEV = 24
        eAVOIDEMPTYREPORTS = 25
        '
        eTABALIGNMENT = 26
        eHEIDELBERGKEYS = 27 ' list of keys that should be transcribed for heidelberg service
        eNOWINDOWSCASCADING = 28
        eSETWINDOWSNEAR = 29
        eSKELETONFILTERWIDTH = 30
        eSKELETONNEIGHBOURSWIDTH = 31
        eSKELETONCRITICALLEVELPERCENTNARROW = 32
        eSKELETONCRITICALLEVELPERCENTWIDE = 33
        eSHOWSKELETONPARAMETERS = 34
        eSKELETONCHI2DISPLAY = 35
        eSELECTORDISPLAYSETTINGS = 36
        eSORTBY = 37
        '
        ePLOTOLDESTTORIGHT = 38
        eHEAVYDETRENDFRAMELENGTH = 39
        eENABLEBESANCONTXTFILELOOKUP = 40
        '
        eSHOWSTEMSOFCOLLECTION = 41
        eENABLEENHANCEDREADING = 42
        '
        eBLOCKLENGTHCURVE = 43
        eBLOCKDISTCURVE = 44
        '
        eCORRSTDDEVENABLE = 45
        eCORRSTDDEVBLOCKLNG = 46
        eCORRSTDDEVBLOCKDIST = 47
        eMINOVERLAP = 48
        eGROUPFILEPATH = 49
        eCROPPEDBLOCKEXTENSION = 50
        ' Different properties:
        eENABLESAVEWIDTHANDPOINTLABELS = 51
        eOFFSETTOASDATEDENABLED = 52
        eOFFSETTOASDATEDLOOKFOR = 53
        eINDIVIDUALRINGWIDTHSCALINGBYDEFAULT = 54
        eUSEPATHOFCURRENTWINDOW = 55
        eHIDECCTTCOLUMNS = 56
        eREDCURVESTROKEWEIGHT = 57
        eCOORECORDEREXEFILE = 58
        eSHOWSAMETREND = 59
        ePOINTERYEARSRINGSPERCENT = 60
        ePOINTERYEARSWIDTHSPERCENT = 61
        eDISPLAYSTARTYEARTORIGHT = 62
        eSTDDEVCUTOFFPEAKS = 63
        eMINZEROGROUPSEPARATION = 64
        eEDITMEMBERPROPERTIESPOSITION = 65
        eHEAVYDETRENDMIXNEGEXP = 66
        eHEAVYDETRENDPARAMETERS = 67
        eENABLEAUTOMATICNEWSDISPLAY = 68
        eLASTNEWSDATESEEN = 69
        eNEXTNEWSDAY = 70
        eCLEARREPORTBEFORETESTTOWARD = 71
        eDECMISSINGASZERO = 72
        eKEEPCHECKEDSEPARATE = 73
        eCOUNTONLYMATCHESGE = 74
        ''' <summary>
        ''' Alias of the last real entry; it sets the size of pName/pData and the bound of every
        ''' loop over them.
        ''' </summary>
        MAXPNAME = 74
    End Enum
#End Region
#Region "Parameters in use"
    Public p_EnableCrossDatingQualityFunctions As Boolean
    Public p_DecScale001MM As Boolean '940524
    Public p_scaleForRWStdDev As Boolean
    Public p_noEarlyWoodEither As Boolean '941011
    Public p_avoidEmptyReports As Boolean
    Public p_enableDebugTools As Boolean
    Public p_HeidelbergKeys As String
    Public p_confirmGleichlaufigkeitx As Boolean
    Public p_enableAutomaticNewsDisplay As Boolean = True
    Public p_LastNewsdateSeen As String = "20160101"
    ''' <summary>
    ''' Evaluated when the module is first initialised, so the default is the current day until a
    ''' saved value replaces it in pickupParameters.
    ''' </summary>
    Public p_nextNewsDay As String = compactToday()
    Public p_DecMissingAsZero As Boolean = False
    Public p_showStemsOfCollection As Boolean = True
    Public p_plotOldestToRight As Boolean = True
    Public p_displayStartYearToRight As Boolean = True
    Public p_enableEnhancedReading As Boolean = True
    Public p_skeletonFilterWidth As Integer = 21
    Public p_skeletonNeighboursWidth = 5
    Public p_skeletonCriticalLevelPercentNarrow As Integer = 50
    Public p_skeletonCriticalLevelPercentWide As Integer = 50
    Public p_showSkeletonParameters As Boolean = True
    Public p_PointerYearsRingsPercent As Integer = 75
    Public p_PointerYearsWidthsPercent As Integer = 30
    Public p_pointerYearsDoCollect As Boolean = False
    Public p_minOverlap As Integer = 50
    Public p_skeletonOrdinary As Single = -0.2
    Public p_skeletonWide As Single = -0.6
    Public p_skeletonNoData As Single = 0
    'texts drawn at skeleton points coded p_skeletonWide and p_skeletonNoData
    Public p_skeletonSmallIdentString As String = "B"
    Public p_skeletonUnknownDataIdentString As String = "?"
    '
    Public Const d_corrStdDevEnable As Boolean = False
    Public p_corrStdDevEnable As Boolean = False
    '
    Public Const d_corrStdDevBlockLng = 30
    Public p_corrStdDevBlockLng As Integer = d_corrStdDevBlockLng
    Public Const d_corrStdDevBlockDist = 10
    Public p_corrStdDevBlockDist As Integer = d_corrStdDevBlockDist
    Public Const d_stdDevCutoffPeaks = 2.6
    '
    Public Const d_offsetToAsDated_Enabled = False
    Public p_offsetToAsDated_Enabled As Boolean = d_offsetToAsDated_Enabled
    Public p_offsetToAsDated_LookFor As String = ""
    Public Const p_AlsoWhenPos_TakePropertiesFromCollection As Boolean = False
    '
    Public p_blockLengthCurve As Integer = 20
    Public p_blockDistCurve As Integer = 20
    '
    Public p_croppedBlockExtension As String = "_BLOCKOF"
    Public p_EnableSaveWidthAndPointLabels As Boolean = False
    Public p_lastInputDirectory As String = ""
    Public p_lastOutputDirectory As String = ""
    Public p_IndividualRingWidthScalingByDefault As Boolean = True
    Public p_showSameTrendByDefault As Boolean = True
    Public p_stdDevCutoffPeaks As Double = d_stdDevCutoffPeaks
    Public p_minZeroGroupSeparation As Integer = 5
    '
    Public p_heavyDetrendParameters As New heavyDetrendParametersT
    Public p_CountOnlyMatchesGEX As Double = 6.0
#End Region
    ' 
    Public Enum pLogarithmType
        NO_LOG = 0
        NORMAL_LOG = 1
        BESANCON_LOG = 2
    End Enum
    ''' <summary>
    ''' The five working fields are paired with old_ copies. saveAsOld and restoreOld let an edit be
    ''' taken back, and encode/decode turn the working fields into a one-line string for the
    ''' parameter file.
    ''' </summary>
    Public Class heavyDetrendParametersT
        Public frameLength As Integer = 15
        Public frameMinimumLength As Integer = d_corrStdDevBlockDist
        Public depreciateStartFactor As Double = 0.9 ' the farther from the original point the less we trust it
        Public depreciateFactor As Double = 0.9
        Public includeMiddlePoint As Boolean = True
        '
        Public old_frameLength As Integer = 15
        Public old_frameMinimumLength As Integer = d_corrStdDevBlockDist
        Public old_depreciateStartFactor As Double = 0.9 ' the farther from the original point the less we trust it
        Public old_depreciateFactor As Double = 0.9
        Public old_includeMiddlePoint As Boolean = True
        '
        Public Sub saveAsOld()
            old_frameLength = frameLength
            old_frameMinimumLength = frameMinimumLength
            old_depreciateStartFactor = depreciateStartFactor
            old_depreciateFactor = depreciateFactor
            old_includeMiddlePoint = includeMiddlePoint
        End Sub
        Public Sub restoreOld()
            frameLength = old_frameLength
            frameMinimumLength = old_frameMinimumLength
            depreciateStartFactor = old_depreciateStartFactor
            depreciateFactor = old_depreciateFactor
            includeMiddlePoint = old_includeMiddlePoint
        End Sub
        ''' <summary>
        ''' Resets only the working fields; the old_ snapshot is left as it was.
        ''' </summary>
        Public Sub setDefault()
            frameLength = 15
            frameMinimumLength = d_corrStdDevBlockDist
            depreciateStartFactor = 0.9 ' the farther from the original point the less we trust it
            depreciateFactor = 0.9
            includeMiddlePoint = True
        End Sub
        ''' <summary>
        ''' Builds five space-separated tokens with a trailing space, in the order
        ''' decodeHeavyDetrendSettings expects. With the defaults the string starts "15 10 ", the
        ''' two factors follow rounded by CRound to 2 places, and it ends with "T ".
        ''' </summary>
        Public Function encodeHeavyDetrendSettings() As String
            Dim us() As String
            Dim i As Integer
            Dim encoded As String
            ReDim us(4)
            encoded = ""
            us(0) = frameLength.ToString
            us(1) = frameMinimumLength.ToString
            us(2) = CRound(depreciateStartFactor, 2)
            us(3) = CRound(depreciateFactor, 2)
            us(4) = IIf(includeMiddlePoint, "T", "F")
            For i = 0 To 4
                encoded = encoded & us(i) & " "
            Next
            Return encoded
        End Function

        ''' <summary>
        ''' Parses the string from encodeHeavyDetrendSettings. Starting from setDefault means a
        ''' missing or non-numeric token keeps its default, but any fifth token other than exactly
        ''' "T" gives includeMiddlePoint False. If an error occurs, the handler is jumped to and
        ''' setMinMaxEnclose does not run.
        ''' </summary>
        Public Sub decodeHeavyDetrendSettings(ByVal t As String)
            Dim n As Integer
            Dim is1 As Integer, w As String
            On Error GoTo Failed
            setDefault()
            is1 = 1 : n = 0
            w = getword(t, is1)
            If isDigits(w) Then
                frameLength = CInt(w)
            End If
            w = getword(t, is1)
            If isDigits(w) Then
                frameMinimumLength = CInt(w)
            End If
            w = getword(t, is1)
            If isIntOrFloat(w) Then
                depreciateStartFactor = CVal(w)
            End If
            w = getword(t, is1)
            If isIntOrFloat(w) Then
                depreciateFactor = CVal(w)
            End If
            w = getword(t, is1)
            includeMiddlePoint = (w = "T")
            '
            setMinMaxEnclose()
Failed:
        End Sub
        Public Sub setMinMaxEnclose()
            ' Bounds passed to minMaxEnclose: 3..d_minOverlap for the frame length, 3..frameLength
            ' for the minimum, 0.1..1.2 for each factor.
            frameLength = minMaxEnclose(frameLength, 3, d_minOverlap)
            frameMinimumLength = minMaxEnclose(frameMinimumLength, 3, frameLength)
            depreciateStartFactor = minMaxEnclose(depreciateStartFactor, 0.1, 1.2)
            depreciateFactor = minMaxEnclose(depreciateFactor, 0.1, 1.2)
        End Sub
        ''' <summary>
        ''' With Nothing, this returns a shallow MemberwiseClone that also carries the old_ fields.
        ''' Otherwise it overwrites only the five working fields of the given object and returns
        ''' that same instance, so callers can reuse one copy.
        ''' </summary>
        Public Function getcopy(ByVal anOldCopy As heavyDetrendParametersT) As heavyDetrendParametersT
            Dim anotherCopy As heavyDetrendParametersT
            If (anOldCopy Is Nothing) Then
                anotherCopy = Me.MemberwiseClone
                Return anotherCopy
            Else
                With anOldCopy
                    .frameLength = frameLength
                    .frameMinimumLength = frameMinimumLength
                    .depreciateStartFactor = depreciateStartFactor
                    .depreciateFactor = depreciateFactor
                    .includeMiddlePoint = includeMiddlePoint
                End With
                Return anOldCopy
            End If
        End Function
        ''' <summary>
        ''' Returns True when any working field differs from oldParam's. The Double factors are
        ''' compared exactly, and oldParam must not be Nothing.
        ''' </summary>
        Public Function changedParam(ByVal oldParam As heavyDetrendParametersT) As Boolean
            Dim t As Boolean = False
            With oldParam
                t = (.frameLength = frameLength _
                And .frameMinimumLength = frameMinimumLength _
                And .depreciateStartFactor = depreciateStartFactor _
                And .depreciateFactor = depreciateFactor _
                And .includeMiddlePoint = includeMiddlePoint)
            End With
            Return (Not t)
        End Function
    End Class
#Region "Parameter and Cversion defs"
    '
    Public p_matchingsToDisplay As Integer
    Public p_collec_BlockLng As Integer
    Public p_collec_BlockDist As Integer
    '
    ' Kriterium der Größe der d-Werte, um den CCBNDIFF-Parameter
    Public p_CCBNDIFF As Single

    Public p_displayScale As Single '940524
    Public p_acceptDistance As Integer
#End Region
#Region "Parameter data and names"
    #Region "Parameter verwalten:"
    ''' <summary>
    ''' Parallel arrays indexed by pNameT: pName holds the file keyword and pData the raw text
    ''' value. Entries never read or set stay Nothing, which VB's "=" treats as equal to "".
    ''' </summary>
    Private pName(pNameT.MAXPNAME) As String
    Private pData(pNameT.MAXPNAME) As String
    ''' <summary>
    ''' Gives the short label for a logarithm type: "" for NO_LOG and for any value outside the
    ''' enum.
    ''' </summary>
    Public Function logDescript(ByVal logtype As pLogarithmType) As String
        Select Case logtype
        Case pLogarithmType.NO_LOG : Return ""
        Case pLogarithmType.NORMAL_LOG : Return "eLog"
        Case pLogarithmType.BESANCON_LOG : Return "BesLog"
        Case Else : Return ""
        End Select
    End Function
    ''' <summary>
    ''' The keyword strings are the text stored in parameter files, so changing one stops older
    ''' files from supplying that setting. The final loop uppercases every name, because
    ''' readParameters compares against the uppercased first word, and it warns about any index left
    ''' unnamed.
    ''' </summary>
    Public Sub setupPNames()
        Dim i As Integer
        '
        pName(pNameT.DECPATHP) = "DECPATH"
        pName(pNameT.STDPATHP) = "STDPATH"
        pName(pNameT.PLOT) = "PLOT"
        pName(pNameT.FONT_SIZE_AND_NAME) = "FONT_SIZE_AND_NAME"
        pName(pNameT.ALGORITHM) = "ALGORITM"
        pName(pNameT.INITWINDOWSTATEMAX) = "INITWINDOWSTATEMAX"
        pName(pNameT.PLOTWIN) = "PLOTWIN"
        pName(pNameT.COLLECBLOCKLNG) = "COLLECBLOCKLNG"
        pName(pNameT.COLLECBLOCKDIST) = "COLLECBLOCKDIST"
        pName(pNameT.TIMELINESPARALLEL) = "TIMELINESPARALLEL"
        pName(pNameT.TIMELINESCHAR) = "TIMELINESCHAR"
        pName(pNameT.CCBNDIFFTHRESHOLD) = "CCBNDIFFTHRESHOLD"
        pName(pNameT.DOAPPLYELOG) = "APPLYELOG"
        pName(pNameT.ALGORITHMNAMESAVED) = "ALGORITHMNAMESAVED"
        pName(pNameT.eREMEMBERRWLPATHSEPARATELY) = "REMEMBERRWLPATHSEPARATELY"
        pName(pNameT.eMATCHINGSTODISPLAY) = "MATCHINGSTODISPLAY"
        pName(pNameT.eGLEICHLAUFIGKEIT) = "GLEICHLAUFIGKEIT"
        pName(pNameT.eCREAREFSETTING) = "CREAREFSETTING"
        pName(pNameT.eCOPYSAMPLECOMMENTSTOCOLLECTIONS) = "COPYSAMPLECOMMENTSTOCOLLECTIONS"
        pName(pNameT.eBIGFONTFORCOLLECTIONMEMBERS) = "BIGFONTFORCOLLECTIONMEMBERS"
        pName(pNameT.eENABLECROSSDATINGQUALITYFUNCTIONS) = "ENABLECROSSDATINGQUALITYFUNCTIONS"
        pName(pNameT.eDECSCALE001MM) = "DECSCALE001MM"
        pName(pNameT.eNOEARLYWOODEITHER) = "NOEARLYWOODEITHER"
        pName(pNameT.eSCALEFORRWSTDDEV) = "SCALEFORRWSTDDEV"
        pName(pNameT.eAVOIDEMPTYREPORTS) = "AVOIDEMPTYREPORTS"
        pName(pNameT.eTABALIGNMENT) = "TABALIGNMENT"
        pName(pNameT.eHEIDELBERGKEYS) = "HEIDELBERGKEYS"
        pName(pNameT.eNOWINDOWSCASCADING) = "NOWINDOWSCASCADING"
        pName(pNameT.eSETWINDOWSNEAR) = "SETWINDOWSNEAR"
        pName(pNameT.eSKELETONFILTERWIDTH) = "SKELETONFILTERWIDTH"
        pName(pNameT.eSKELETONNEIGHBOURSWIDTH) = "SKELETONNEIGHBOURSWIDTH"
        pName(pNameT.eSKELETONCRITICALLEVELPERCENTNARROW) = "SKELETONCRITICALLEVELPERCENTNARROW"
        pName(pNameT.eSKELETONCRITICALLEVELPERCENTWIDE) = "SKELETONCRITICALLEVELPERCENTWIDE"
        pName(pNameT.eSHOWSKELETONPARAMETERS) = "SHOWSKELETONPARAMETERS"
        pName(pNameT.eSKELETONCHI2DISPLAY) = "SKELETONCHI2DISPLAY"
        pName(pNameT.eSELECTORDISPLAYSETTINGS) = "SELECTORDISPLAYSETTINGS"
        pName(pNameT.eSORTBY) = "SORTBY"
        pName(pNameT.ePLOTOLDESTTORIGHT) = "PLOTOLDESTTORIGHT"
        pName(pNameT.eHEAVYDETRENDFRAMELENGTH) = "HEAVYDETRENDFRAMELENGTH"
        pName(pNameT.eHEAVYDETRENDMIXNEGEXP) = "HEAVYDETRENDMIXNEGEXP"
        pName(pNameT.eENABLEBESANCONTXTFILELOOKUP) = "ENABLEBESANCONTXTFILELOOKUP"
        pName(pNameT.eSHOWSTEMSOFCOLLECTION) = "SHOWSTEMSOFCOLLECTION"
        pName(pNameT.eENABLEENHANCEDREADING) = "ENABLEENHANCEDREADING"
        pName(pNameT.eBLOCKLENGTHCURVE) = "BLOCKLENGTHCURVE"
        pName(pNameT.eBLOCKDISTCURVE) = "BLOCKDISTCURVE"
        pName(pNameT.eCORRSTDDEVENABLE) = "CORRSTDDEVENABLE"
        pName(pNameT.eCORRSTDDEVBLOCKLNG) = "CORRSTDDEVBLOCKLNG"
        pName(pNameT.eCORRSTDDEVBLOCKDIST) = "CORRSTDDEVBLOCKDIST"
        pName(pNameT.eMINOVERLAP) = "MINOVERLAP"
        pName(pNameT.eGROUPFILEPATH) = "GROUPFILEPATH"
        pName(pNameT.eCROPPEDBLOCKEXTENSION) = "CROPPEDBLOCKEXTENSION"
        pName(pNameT.eENABLESAVEWIDTHANDPOINTLABELS) = "ENABLESAVEWIDTHANDPOINTLABELS"
        pName(pNameT.eOFFSETTOASDATEDENABLED) = "OFFSETTOASDATEDENABLED"
        pName(pNameT.eOFFSETTOASDATEDLOOKFOR) = "OFFSETTOASDATEDLOOKFOR"
        pName(pNameT.eINDIVIDUALRINGWIDTHSCALINGBYDEFAULT) = "INDIVIDUALRINGWIDTHSCALINGBYDEFAULT"
        pName(pNameT.eUSEPATHOFCURRENTWINDOW) = "USEPATHOFCURRENTWINDOW"
        pName(pNameT.eHIDECCTTCOLUMNS) = "HIDECCTTCOLUMNS"
        pName(pNameT.eREDCURVESTROKEWEIGHT) = "REDCURVESTROKEWEIGHT"
        pName(pNameT.eCOORECORDEREXEFILE) = "COORECORDEREXEFILE"
        pName(pNameT.eSHOWSAMETREND) = "SHOWSAMETREND"
        pName(pNameT.ePOINTERYEARSRINGSPERCENT) = "POINTERYEARSRINGSPERCENT"
        pName(pNameT.ePOINTERYEARSWIDTHSPERCENT) = "POINTERYEARSWIDTHSPERCENT"
        pName(pNameT.eDISPLAYSTARTYEARTORIGHT) = "DISPLAYSTARTYEARTORIGHT"
        pName(pNameT.eSTDDEVCUTOFFPEAKS) = "STDDEVCUTOFFPEAKS"
        pName(pNameT.eMINZEROGROUPSEPARATION) = "MINZEROGROUPSEPARATION"
        pName(pNameT.eEDITMEMBERPROPERTIESPOSITION) = "EDITMEMBERPROPERTIESPOSITION"
        pName(pNameT.eHEAVYDETRENDPARAMETERS) = "HEAVYDETRENDPARAMETERS"
        pName(pNameT.eENABLEAUTOMATICNEWSDISPLAY) = "ENABLEAUTOMATICNEWSDISPLAY"
        pName(pNameT.eLASTNEWSDATESEEN) = "LASTNEWSDATESEEN"
        pName(pNameT.eNEXTNEWSDAY) = "NEXTNEWSDAY"
        pName(pNameT.eCLEARREPORTBEFORETESTTOWARD) = "CLEARREPORTBEFORETESTTOWARD"
        pName(pNameT.eDECMISSINGASZERO) = "DECMISSINGASZERO"
        pName(pNameT.eKEEPCHECKEDSEPARATE) = "KEEPCHECKEDSEPARATE"
        pName(pNameT.eCOUNTONLYMATCHESGE) = "COUNTONLYMATCHESGE"
        '
        For i = 1 To pNameT.MAXPNAME
            pName(i) = UCase(pName(i))
            If pName(i) = "" Then
                MsgBox("Error in setupPNames - parameter string name missing")
            End If
        Next i
    End Sub
    '
    Public Function getParameter(ByRef Key As parameters.pNameT) As String
        ' Reads the file on the first call only, through the paramRead flag. If an error occurs,
        ' the function returns Nothing.
        On Error GoTo Failed
        '
        If Not paramRead Then
            readParameters()
        End If
        getParameter = pData(Key)
Failed:
    End Function
    ''' <summary>
    ''' Convenience overload for callers that do not need the name of the written file.
    ''' </summary>
    Public Sub setParameter(ByVal key As pNameT, ByVal content As String, ByVal save As Boolean)
        Dim writtenTo_Filename As String = ""
        setParameter(key, content, save, writtenTo_Filename)
    End Sub
    ''' <summary>
    ''' Stores the text in pData. When save is True, the whole parameter set is written out again,
    ''' and mdiDendro.tellParameters is called first because collectAllInfo receives True.
    ''' </summary>
    Public Sub setParameter(ByVal Key As pNameT, ByVal content As String, ByVal save As Boolean, ByRef wasWrittenToFilename As String)
        On Error GoTo Failed
        '
        pData(Key) = content
        If save Then
            writeParameters(save, wasWrittenToFilename)
        End If
Failed:
    End Sub
    ''' <summary>
    ''' Set after any read attempt that gets past file selection, even when no file was found, so
    ''' getParameter does not retry on every call.
    ''' </summary>
    Private paramRead As Boolean
    '
    Public Sub readParameters()
        readParameters(False)
    End Sub
    ''' <summary>
    ''' With askForFilename, the user picks an old file, first offered from the clipboard text, then
    ''' through a file dialog. Otherwise the standard "\cdendro5.par" is opened through
    ''' paramFileAdmin. Cancelling either prompt exits before paramRead is set and before
    ''' distributeSettings runs.
    ''' </summary>
    Public Sub readParameters(ByVal askForFilename As Boolean)
        On Error GoTo Failed
        Dim answer As Microsoft.VisualBasic.MsgBoxResult
        Dim oldFileFound As Boolean = False
        Dim paramFullFilename As String = ""
        Dim i As Integer
        Dim t As String
        Dim oldFileNumber As Integer
        Dim is1 As Integer
        Dim w0 As String
        Dim msg As String
        Dim ofd As OpenFileDialog
        Dim num_Parameters_retrieved As Integer
        '
        ' Open parameter file:
        If askForFilename Then
            ' The clipboard text is offered only if lookfile accepts it as a file name; answering
            ' No falls through to the dialog.
            t = My.Computer.Clipboard.GetText
            If lookfile(t) Then
                msg = "The clipboard contains the filename" & vbCrLf & t & vbCrLf & "Try to use that file?"
                answer = MsgBox(msg, MsgBoxStyle.YesNoCancel, "Looking for an old CooRecorder parameter file")
                If answer = MsgBoxResult.Cancel Then Exit Sub
                If answer = MsgBoxResult.Yes Then
                    paramFullFilename = t
                    oldFileFound = True
                End If
            End If
            If Not oldFileFound Then
                ofd = New Windows.Forms.OpenFileDialog
                ofd.Filter = "CDendro parameters (*.par) | *.par"
                ofd.FilterIndex = 1
                ofd.Title = "Try open an old version CDendro parameter file"
                ofd.FileName = paramFileAdmin.fullParamFilename
                If Not (ofd.ShowDialog = DialogResult.OK) Then ofd.Dispose() : Exit Sub
                paramFullFilename = ofd.FileName
                ofd.Dispose()
                oldFileFound = lookfile(paramFullFilename)
            End If
            If (oldFileFound) Then
                oldFileNumber = FreeFile()
                FileOpen(oldFileNumber, paramFullFilename, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            End If
        Else
            oldFileFound = paramFileAdmin.paramFileOpenInput("\cdendro5.par", oldFileNumber)
            ' paramFileAdmin (part 002) opened it in its own file table: reopen it in this one.
            If oldFileFound Then paramFileAdmin.paramFileClose(oldFileNumber) : oldFileNumber = FreeFile() : FileOpen(oldFileNumber, paramFileAdmin.fullParamFilename, OpenMode.Input)
        End If
        '
        ' CALCULATE PARAMETER NUMERIC VALUES AND ASSIGN
        ' USING LINE BY SEARCHING FOR A WORD STARTING LINE, OR FOR
        ' SPACES
        '
        ' Loop to end of file:
        num_Parameters_retrieved = 0
        If oldFileFound Then
            ' Each trimmed, non-blank line is split into its first word and the rest. A line such
            ' as "MINOVERLAP 60" stores "60" in pData(pNameT.eMINOVERLAP). Lines whose first word
            ' matches no keyword, such as the WRITTEN_WHEN header, are ignored.
            While Not EOF(oldFileNumber)
                t = LineInput(oldFileNumber)
                t = Trim(t)
                If t = "" Then Continue While
                is1 = 1
                w0 = getword(t, is1)
                w0 = UCase(w0)
                '
                ' (TEMPERE NACH PARAMETERNUMMER)
                For i = 1 To pNameT.MAXPNAME
                    ' A keyword that appears on several lines keeps the last value, and each
                    ' occurrence adds to the retrieved count.
                    If w0 = pName(i) Then
                        '
                        ' NOW, GET THE REST OF THE ROW CONTENTS:
                        pData(i) = Trim(Mid(t, is1))
                        num_Parameters_retrieved = num_Parameters_retrieved + 1
                        '
                        ' GO TO NEXT LINE WITHOUT FURTHER SEARCH
                        GoTo cycleReadLine
                    End If
                Next i
cycleReadLine:
            End While

            '
            FileClose(oldFileNumber)
        End If
        ' Distribution runs even when no file was found, so every consumer still gets its
        ' pickupParameters call and keeps its defaults for empty entries.
        paramRead = True
        '
        ' NOW, LOAD THE VARIOUS PARAMETERS INTO PLACES WHERE THEY ARE NEEDED:
        distributeSettings()
        '
        ' IF USER WANTED A PARAMETER FILE LOAD:
        If (askForFilename) Then
            ' Only the explicit "load old file" path reports how many lines were taken over.
            If (num_Parameters_retrieved = 0) Then
                MsgBox("Error: No setting could be retrieved from that file!")
            Else
                MsgBox("Ok, " & num_Parameters_retrieved.ToString & _
                       " settings from that old parameter file have been retrieved!")
            End If
        End If
        Exit Sub
' Reached for any runtime error after On Error is set, including one in distributeSettings, which
' then does not complete.
Failed:
        FileClose(oldFileNumber)
        '
        errorMessage("Could not read the parameter file.")
    End Sub
    ''' <summary>
    ''' Rewrites the complete file: a WRITTEN_WHEN timestamp line, then every pName/pData pair in
    ''' enum order. Entries holding Nothing are written as the keyword alone. The timestamp line is
    ''' skipped on reading because it matches no keyword.
    ''' </summary>
    Private Sub writeParameters(ByVal collectAllInfo As Boolean, _
                                ByRef paramWrittenToFilename As String)
        On Error GoTo Failed
        Dim fileNumber As Integer
        Dim i As Integer
        '
        If (collectAllInfo) Then mdiDendro.tellParameters()
        '
        If paramFileAdmin.paramFileOpenOutput(fileNumber, paramWrittenToFilename) Then
            ' Reopened in this part's file table (see readParameters).
            paramFileAdmin.paramFileClose(fileNumber) : fileNumber = FreeFile() : FileOpen(fileNumber, paramWrittenToFilename, OpenMode.Output)
            ' If paramFileOpenOutput returns False, execution runs past End If into the Failed
            ' label and reports a save error.
            PrintLine(fileNumber, "WRITTEN_WHEN: " & todayDateTimeSec())
            For i = 1 To pNameT.MAXPNAME
                PrintLine(fileNumber, pName(i) & " " & pData(i))
            Next i
            FileClose(fileNumber)
            Exit Sub
        End If
Failed:
        FileClose(fileNumber)
        '
        errorMessage("Could not save parameter data.")
    End Sub
    ''' <summary>
    ''' When a full file name is given, its folder is remembered in one of three path parameters
    ''' chosen by file type, and then all settings are written. DEC and rwl files use DECPATHP only
    ''' when frmMoreSettings.p_rememberDECPaths is set; otherwise they use STDPATHP.
    ''' </summary>
    Public Sub saveParam(Optional ByRef fType As fileTypeT = fileTypeT.NOTYPE, _
                         Optional ByVal fullFilename As String = "")
        Dim l As Short
        Dim thePath As String
        Dim dummy As String
        '
        If fullFilename <> "" Then
            '
            ' See if this is a full path:
            l = Len(fullFilename)
            If l > 0 Then
                ' The "/" to "\" replacement is done only on the copy passed to scanback; it keeps
                ' the same length, so position l also fits the original string.
                If scanback(Replace(fullFilename, "/", "\"), l, "\"c) Then
                    thePath = Mid(fullFilename, 1, l - 1)
                    If (frmMoreSettings.p_rememberDECPaths _
                        And (fType = fileTypeT.DECTYPE Or fType = fileTypeT.rwlType)) Then
                        setParameter(pNameT.DECPATHP, thePath, False)
                    ElseIf (fType = fileTypeT.fGROUPFILE) Then
                        setParameter(pNameT.eGROUPFILEPATH, thePath, False)
                    Else
                        setParameter(pNameT.STDPATHP, thePath, False)
                    End If
                End If
            End If
        End If
        '
        dummy = ""
        ' Always collects the current settings and writes the file, even without a file name.
        writeParameters(True, dummy)
    End Sub
    ''' <summary>
    ''' The first call only updates memory and the second saves, so the file is written once with
    ''' both values.
    ''' </summary>
    Public Sub saveBlockLengthAndDist()
        setParameter(pNameT.eBLOCKLENGTHCURVE, p_blockLengthCurve.ToString, False)
        setParameter(pNameT.eBLOCKDISTCURVE, p_blockDistCurve.ToString, True)
    End Sub
    ''' <summary>
    ''' Only all-digit strings are taken; anything else, including an absent entry, keeps the
    ''' current value.
    ''' </summary>
    Private Sub pickupBlockLengthAndDist()
        Dim p As String
        p = parameters.getParameter(pNameT.eBLOCKLENGTHCURVE)
        If isDigits(p) Then p_blockLengthCurve = CInt(p)
        p = parameters.getParameter(pNameT.eBLOCKDISTCURVE)
        If isDigits(p) Then p_blockDistCurve = CInt(p)
    End Sub
    ''' <summary>
    ''' Returns True when the absolute offset equals the absolute value of a digits-only word in
    ''' p_offsetToAsDated_LookFor. For example, with "12 40" an offset of -40 matches. An empty list
    ''' or an error returns False.
    ''' </summary>
    Public Function offsetToAsDated_Lookfor_Found(ByVal offset As Integer) As Boolean
        Dim labelPositions As String
        Dim i As Integer
        Dim word As String
        Dim labelPositions_length As Integer
        '
        On Error GoTo failed
        If p_offsetToAsDated_LookFor <> "" Then
            labelPositions = p_offsetToAsDated_LookFor
            i = 1
            word = ""
            labelPositions_length = labelPositions.Length
            While i <= labelPositions_length
                word = getword(labelPositions, i)
                If aNumber(word) Then
                    If isDigits(word) Then
                        If Math.Abs(offset) = Math.Abs(CInt(word)) Then _
                            Return True
                    End If
                End If
            End While
        End If
failed:
    End Function
#End Region
#End Region

#Region "Read and assign Parameter"
    ''' <summary>
    ''' Each form's pickupParameters is called, then this module's own, then initNormType sets the
    ''' algorithm switches from what has been distributed.
    ''' </summary>
    Private Sub distributeSettings()

        Call mdiDendro.pickupParameters()
        Call frmPlotWinSet.pickupParameters()
        Call frmAlgoritm.pickupParameters()
        Call frmSetHeavyDetrend.pickupParameters()
        Call frmToolbox.pickupParameters()
        Call frmMoreSettings.pickupParameters()
        Call frmTechSettings.pickupParameters()
        Call frmSkeletonSettings.pickupParameters()
        Call pickupParameters()
        '
        ' NOW SET THE WORKING PARAMETERS FOR ALGORITH ON/OFF-SIGNALS:
        initNormType()
    End Sub
    ''' <summary>
    ''' Boolean settings are stored as "T"; any other text, including an absent entry, reads as
    ''' False.
    ''' </summary>
    Private Sub pickupParameters() ' in the old part of code: "assignALGORITM:"
        Dim w As String
        On Error GoTo Failed

        w = getParameter(pNameT.eENABLECROSSDATINGQUALITYFUNCTIONS)
        p_EnableCrossDatingQualityFunctions = (w = "T")

        w = getParameter(pNameT.eENABLEBESANCONTXTFILELOOKUP)
        '
        w = getParameter(pNameT.eENABLESAVEWIDTHANDPOINTLABELS)
        p_EnableSaveWidthAndPointLabels = (w = "T")
        '
        pickupBlockLengthAndDist()
        '
        w = getParameter(pNameT.eENABLEAUTOMATICNEWSDISPLAY)
        ' Unlike the other flags, automatic news display is on when the entry is absent and off
        ' only for an explicit value other than "T". The menu check shows the opposite state.
        p_enableAutomaticNewsDisplay = (w = "" Or w = "T")
        mdiDendro.mnuSyreniaNewsLookupDisable.Checked = Not p_enableAutomaticNewsDisplay
        w = getParameter(pNameT.eLASTNEWSDATESEEN)
        ' The news dates replace their module defaults only when the file supplied a non-empty
        ' value.
        If w <> "" Then
            p_LastNewsdateSeen = w
        End If
        w = getParameter(pNameT.eNEXTNEWSDAY)
        If w <> "" Then
            p_nextNewsDay = w
        End If
        '
Failed:
    End Sub
#End Region
End Module
