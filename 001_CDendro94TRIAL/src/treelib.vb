''' <summary>
''' Holds program-wide state and helpers shared by the dendro windows: file-type enums with their
''' extension tables, selector and sort settings, report and ruler text builders, comment and tag
''' parsing, and the path that adds a sample or collection file to the current target collection.
''' initialize must run first; it fills typeT and wildTypeT by fileTypeT index, copies the block and
''' ring spacing defaults and creates selectorsGlobal. sortByTxt, initNormType, mkCorrInfoAll and
''' the sort-name helpers index selectorsGlobal by p_sortBy or by tool position. Adding data goes
''' from addOpenDatasetToCollection to addToCollection, which finds the first target collection
''' through getTargetCollection, loads a ringChain only when ring or zero counts are unknown, and
''' hands it to the target's acceptDataFile before refreshing the target's list view. Decadal files
''' are shared through membersDecadalFiles, found or created by findProperDecadalFile and pruned by
''' close_UnUsed_decadalfiles.
''' </summary>
Module treelib

    Public isFrmAddSpec As frmAddSpec
    ''' <summary>
    ''' Filled by selectorDef.createSelectors in initialize. It is indexed by sortByT values
    ''' (p_sortBy) and by positions from frmAlgoritm.toolAtThisPosition, so it must exist before any
    ''' sort-name or correlation-text helper runs.
    ''' </summary>
    Public selectorsGlobal() As selectorDef.selectorBase
    ''' <summary>
    ''' Plot mode, held as one of PLOTALL, PLOTMEAN or PLOTDEV below.
    ''' </summary>
    Public dPlotMode As Integer
    Public Const PLOTALL As Short = 0
    Public Const PLOTMEAN As Short = 1
    Public Const PLOTDEV As Short = 2
    ''' <summary>
    ''' MEANTHICK and DEVTHICK index the two slots of dThickness.
    ''' </summary>
    Public Const MEANTHICK As Short = 0
    Public Const DEVTHICK As Short = 1
    Public Const CRNIdSeparator As Char = "-"c
    Public timeLinesMaxInParallel As Short
    Public timelinesMaxCharOnLine As Short
    Public Const timeLinesMaxInParallelDefault As Short = 30
    Public Const timelinesMaxCharOnLineDefault As Short = 125
    ''' <summary>
    ''' Defaults for block length, block gap and ring gap; initialize copies them into dBlockLng,
    ''' dBlockDist and dRingDist, which hold the values in use. cBlockDist also sets the ruler mark
    ''' spacing and part of the blank width in mkCorrInfoAll.
    ''' </summary>
    Public Const cBlockLng As Integer = 30
    Public Const cBlockDist As Integer = 10
    Public Const cRingDist As Integer = 3
    Public dBlockLng As Integer
    Public dBlockDist As Integer
    Public dRingDist As Integer
    Public inModalMode As Boolean

    Public isMdiDendro As mdiDendro = mdiDendro
    Public isFrmAlgoritm As frmAlgoritm = frmAlgoritm
    Public isFrmAbout As frmAbout = frmAbout
    Public someWindowMayBeInvisible As Boolean = False
    Public someWindowWasRecentlyInMaximizedState As Boolean = False
    ''' <summary>
    ''' Two line thicknesses, indexed by MEANTHICK (0) and DEVTHICK (1).
    ''' </summary>
    Public dThickness(1) As Integer
    Public heidelbergMaxIdLength As Integer = 50

    ''' <summary>
    ''' Values double as indexes into typeT and wildTypeT. LASTTYPE equals DENDRODB, which is 21, so
    ''' the 22-slot arrays (0..21) cover every member; a member added past 21 needs larger arrays.
    ''' </summary>
    Public Enum fileTypeT As Integer
        NOTYPE = 0
        POSTYPE  '.pos files with only year count data - verified
        WIDTYPE  '.wid files, mm-widths    - verified
        DXXTYPE  '*12 files, 1/100 mm widths   - verified
        DECTYPE  '.dec files           - verified
        FILTYPE  '.fil files
        rwlType  'all samples in one file
        SAMPLETYPE
        CRNTYPE  'a la .tkn/.ctk format in "blocks"
        RWCTYPE  ' .rwl extended with densities, not read as input type but as existing files!
        RWLLATEWOODTYPE  ' form for late wood files
        RWLEARLYWOODTYPE ' form for early wood files
        HEIDELBERG  ' heidelberg format
        BESANCON1992 ' Anticipated Besancon format 1992
        TABULARFORMAT ' Tabular format
        MARKERFORMAT ' Marker format
        fGROUPFILE
        DATWTYPE  '"compact dating address" .datw files - should be same as .wid
        COMPACTFORMAT '"compact" format
        DTYPE ' Input format developed at Trondheim
        CATTYPE ' Syrenia Benthos application
        DENDRODB
        LASTTYPE = DENDRODB
    End Enum
    ''' <summary>
    ''' True for the DEC, FIL, Heidelberg, RWC, early- and late-wood RWL and plain RWL types. Unlike
    ''' fTypeIsCollectionWithData, it includes DEC and FIL but leaves out Besancon and the compact
    ''' format.
    ''' </summary>
    Public Function isCollectionTYPE(ByVal fT As fileTypeT) As Boolean
        Return (fT = fileTypeT.DECTYPE) Or (fT = fileTypeT.FILTYPE) Or (fT = fileTypeT.HEIDELBERG) Or _
            (fT = fileTypeT.RWCTYPE) Or (fT = fileTypeT.RWLEARLYWOODTYPE) Or (fT = fileTypeT.RWLLATEWOODTYPE) Or (fT = fileTypeT.rwlType)
    End Function
    ''' <summary>
    ''' True for RWL, Heidelberg, Besancon, RWC, the early- and late-wood RWL forms and the compact
    ''' format.
    ''' </summary>
    Public Function fTypeIsCollectionWithData(ByVal fType As fileTypeT) As Boolean
        Return (((fType = fileTypeT.rwlType) Or (fType = fileTypeT.HEIDELBERG) _
        Or (fType = fileTypeT.BESANCON1992) Or (fType = fileTypeT.RWCTYPE)) _
        Or (fType = fileTypeT.RWLLATEWOODTYPE) Or (fType = fileTypeT.RWLEARLYWOODTYPE) Or (fType = fileTypeT.COMPACTFORMAT))
    End Function
    ''' <summary>
    ''' Short key text for a detrend method; eCORRIDORDETREND has no case, so it yields an empty
    ''' string like any unlisted value.
    ''' </summary>
    Public Function detrendRequestTxt(ByVal detrend As eDETRENDED) As String
        Select Case detrend
            Case eDETRENDED.eNODETREND
                Return "NoDetrend"
            Case eDETRENDED.eEXPDETREND
                Return "NegExpDetrend"
            Case eDETRENDED.eHEAVYDETREND
                Return "HeavyDetrend"
            Case eDETRENDED.ePOLYNOMDETREND
                Return "PolynomDetrend"
            Case eDETRENDED.eINDIVIDMEANDETREND
                Return "Ind.Mean.Detrend"
            Case Else : Return "" 'Should not happen
        End Select
    End Function
    ''' <summary>
    ''' Case-insensitive: true when the tag equals CDendroTag, cooRecorderTag or licenseTag, false
    ''' otherwise. The GoTo jumps to the shared True return when the cooRecorderTag test matches.
    ''' </summary>
    Public Function isSyreniaTag(ByVal tag As String) As Boolean
        Dim tagUC As String
        tagUC = UCase(tag)
        If tagUC <> UCase(CDendroTag) Then
            If tagUC = UCase(cooRecorderTag) Then GoTo isSyreniaTagExit
            If tagUC <> UCase(licenseTag) Then Return False
        End If
isSyreniaTagExit:
        Return True
    End Function
    Public Enum rwlKeyT As Integer
        eSiteId = 0
        eLocation
        eSpeciesCode
        eCountry
        eSpeciesName
        eElev
        eLatLong
        eName
        eComment
    End Enum
    ''' <summary>
    ''' The order must follow rwlKeyT, since RWLKey indexes by its value. eLatLong maps to
    ''' "EarthCoord". The comment key is written in capitals, as the header writers compare it
    ''' with UCase of a key; it is no field of the RWL header rows, so isRWLKey stops at eName.
    ''' </summary>
    Private RWLKeyTxt() As String = {"SiteId", "Location", "SpeciesCode", _
        "Country", "SpeciesName", "Elev", "EarthCoord", "Name", "COMMENT"}
    Public Function RWLKey(ByVal keyNo As rwlKeyT) As String
        Return RWLKeyTxt(keyNo)
    End Function
    ''' <summary>
    ''' Matches case-insensitively against the key texts up to eName only, so the comment key never
    ''' counts as an RWL key; any runtime error drops to the False return.
    ''' </summary>
    Public Function isRWLKey(ByVal key As String) As Boolean
        Dim i As Integer = 0
        On Error GoTo FalseAtError
        key = UCase(key)
        For i = 0 To rwlKeyT.eName
            If key = UCase(RWLKeyTxt(i)) Then Return True
        Next i
FalseAtError:
        Return False
    End Function
    ''' <summary>
    ''' sortByWhatKey and sortbyWhatNiceName read the selector for the current p_sortBy.
    ''' </summary>
    Public Function sortByWhatKey() As String
        Return selectorsGlobal(p_sortBy).name
    End Function
    Public Function sortbyWhatNiceName() As String
        Return selectorsGlobal(p_sortBy).nameLong()
    End Function
    ''' <summary>
    ''' Builds the selector's algorithm description, its column name in parentheses and, when the
    ''' chosen display field is non-empty and that field is on, a '/field' suffix.
    ''' </summary>
    Public Function sortByTxt() As String
        Dim extraTxt As String
        Dim fieldIx As Integer
        Dim fieldTxt As String
        Dim sortSelector As selectorDef.selectorBase = selectorsGlobal(p_sortBy)
        ' Field 1 is used when the selector sorts by t-test, field 0 otherwise.
        fieldIx = CInt(IIf(sortSelector.doSortByTTest, 1, 0))
        fieldTxt = sortSelector._displayFieldTxt(fieldIx)
        ' IIf evaluates both branches before choosing, so the concatenation is always built; the
        ' result is only the suffix or an empty string.
        extraTxt = IIf(fieldTxt <> "" And sortSelector(fieldIx), "/" & fieldTxt, "").ToString()
        Return sortSelector.algorithmDescript() & " (" & sortSelector.columnName & ")" & extraTxt
    End Function
    ''' <summary>
    ''' Longer, readable label for a detrend method; eCORRIDORDETREND and unlisted values return an
    ''' empty string. The argument is ByRef but never changed.
    ''' </summary>
    Public Function sayDetrend(ByRef deTrendType As eDETRENDED) As String
        Dim retTxt As String = ""
        Select Case deTrendType
            Case eDETRENDED.eNODETREND
                retTxt = "Pure ring widths"
            Case eDETRENDED.eEXPDETREND
                retTxt = "Neg. exp. detrended ring widths"
            Case eDETRENDED.eHEAVYDETREND
                retTxt = "Heavily detrended ring widths"
            Case eDETRENDED.ePOLYNOMDETREND
                retTxt = "Detrend based on polynom curve"
            Case eDETRENDED.eINDIVIDMEANDETREND
                retTxt = "'Detrend' through divide by individual mean"
        End Select
        Return retTxt
    End Function
    ''' <summary>
    ''' Marker for one vertical line on a plot: which curve, at which year, of which curve type, and
    ''' whether it is active.
    ''' </summary>
    Public Class verticalLineT
        Public curveIx As Integer
        Public year As Integer
        Public curveType As curveTypeT
        Public active As Boolean
    End Class

    ''' <summary>
    ''' Settings of the toolbox ratio algorithm; the defaults describe the two-year proportion
    ''' variant (divisor frame 2, dividend frame 1, no logarithm).
    ''' </summary>
    Public Class toolboxDataT
        Public divisorFrameLng As Integer = 2
        Public dividendFrameLng As Integer = 1
        Public divFrameOffset As Integer = 0
        Public withMe As Boolean = False
        Public applyELog As parameters.pLogarithmType = parameters.pLogarithmType.NO_LOG
        Public besanconExceptions As Boolean = False
        Public algorithmName As String = "Proportion of last 2 years growth"
        Public shortName As String = "P2Yrs"
        Public displayScale As Single = 1
        Public definedAtTime As String = ""
        Public cutoffPeaksLevel As Double = 0.0
        ''' <summary>
        ''' Copies every field of aToolBox into this instance; a field added to the class must also
        ''' be added here or copies will keep its default.
        ''' </summary>
        Public Sub copy(ByRef aToolBox As toolboxDataT)
            With aToolBox
                divisorFrameLng = .divisorFrameLng
                dividendFrameLng = .dividendFrameLng
                cutoffPeaksLevel = .cutoffPeaksLevel
                divFrameOffset = .divFrameOffset
                withMe = .withMe
                applyELog = .applyELog
                besanconExceptions = .besanconExceptions
                algorithmName = .algorithmName
                shortName = .shortName
                displayScale = .displayScale
                definedAtTime = .definedAtTime
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Crop window of a collection, in collection indexes, plus rules for writing the cropped
    ''' members.
    ''' </summary>
    Public Class collectionCropInfoT
        Public memberOffset As Integer
        Public startIxOfCropInCollection As Integer
        Public endIxOfCropInCollection As Integer
        Public minimumLength As Integer = 5
        Public extendCoreIdIfCropped As Boolean = False
        Public coreIdExtension As String = ""
        Public askIfRetainComments As Boolean = False
        Public retainComments As Boolean = False
        ''' <summary>
        ''' Converts the crop window to the member's own ring indexes by subtracting memberOffset,
        ''' clamped to 1..rings. Example: crop 10..40, offset 5, 30 rings gives start 5 and end
        ''' min(35, 30) = 30, length 26; with minimumLength 5 the length test holds and True is
        ''' returned. The result is also True when the start lies beyond dWn() or the end falls
        ''' below 1.
        ''' </summary>
        Public Function getStartEndIxForWrite(ByVal myRingChain As ringChain, ByRef startIxToWrite As Integer, ByRef endIxToWrite As Integer) As Boolean
            Dim endIx As Integer
            Dim startIx As Integer = startIxOfCropInCollection - memberOffset
            startIx = Math.Max(startIx, 1)
            endIx = endIxOfCropInCollection - memberOffset
            endIx = Math.Min(endIx, myRingChain.rings)
            startIxToWrite = startIx
            endIxToWrite = endIx
            Return startIx > myRingChain.dWn() Or endIx < 1 Or endIx - startIx + 1 >= minimumLength
        End Function
    End Class

    ''' <summary>
    ''' Detrending choices passed between forms: one method for normalization, one for ring widths,
    ''' the curve to display, and the polynomial order (default 3).
    ''' </summary>
    Public Class deTrendingMessage
        Public selectForNormalization As Boolean = False
        Public detrendMethodForNormalization As eDETRENDED = eDETRENDED.eNODETREND
        Public detrendCurveToShow As eDETRENDED = eDETRENDED.eNODETREND
        Public detrendMethodForRW As eDETRENDED = eDETRENDED.eNODETREND
        Public orderToUse As Integer = 3
        Public useOldCorridorMethod As Boolean = False
        Public saveInParent As Boolean = False
        Public sameDeTrendForNormalization As Boolean = False
        ''' <summary>
        ''' Copies all eight fields from fromOther; keep it in step with the field list.
        ''' </summary>
        Public Sub copyFrom(ByVal fromOther As deTrendingMessage)
            With fromOther
                selectForNormalization = .selectForNormalization
                detrendMethodForNormalization = .detrendMethodForNormalization
                detrendCurveToShow = .detrendCurveToShow
                detrendMethodForRW = .detrendMethodForRW
                orderToUse = .orderToUse
                useOldCorridorMethod = .useOldCorridorMethod
                saveInParent = .saveInParent
                sameDeTrendForNormalization = .sameDeTrendForNormalization
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Result of one cross-correlation, with text formatters whose columns follow the show flags of
    ''' frmCCSpec or frmCCToTarget.
    ''' </summary>
    Public Structure cc_Info
        Public corr_coeff As Single
        Public offset As Integer
        Public overlap As Integer
        Public done As Boolean
        Public yearDated As Integer
        Public trueChar As String
        Public warnChar As String
        Public bestMatchAtOffset As Boolean
        Public BNDiff As Single
        Public warning As Boolean
        ''' <summary>
        ''' Takes only correlation, offset and overlap; the other fields keep their current values.
        ''' </summary>
        Public Sub getResult(ByVal qualityObj As selectorDef.qualityOfPosExtendedT)
            With qualityObj
                corr_coeff = .corrWhenCalculated
                offset = .offsetInRef
                overlap = .overlap
            End With
        End Sub
        ''' <summary>
        ''' Columns are offset 4 wide, correlation 6 (2 decimals), t-value 5 (1 decimal), overlap 5
        ''' and BN difference 6, each included only when its flag on frmCCSpec is set;
        ''' crossCorrInfoHd writes matching titles.
        ''' </summary>
        Public Function mkCrossCorrInfo() As String
            Dim str As String = ""
            If frmCCSpec._showOffset Then str = frontFill(CStr(offset), 4, " "c)
            If frmCCSpec._showCorr Then str &= frontFill(CRound(corr_coeff, 2), 6, " "c)
            If frmCCSpec._showTTest Then str &= frontFill(CRound(TTest(), 1), 5, " "c)
            If frmCCSpec._showOverlap Then str &= frontFill(CStr(overlap), 5, " "c)
            If frmCCSpec._showBNDiff Then str &= frontFill(CRound(BNDiff, 2), 6, " "c)
            Return str
        End Function
        ''' <summary>
        ''' Same columns as mkCrossCorrInfo, but controlled by frmCCToTarget, with an optional
        ''' 5-wide dated year; trueChar and warnChar are always appended.
        ''' </summary>
        Public Function mkCrossCorrInfoToTg() As String
            Dim str As String = ""
            If frmCCToTarget._showOffset Then str = frontFill(CStr(offset), 4, " "c)
            If frmCCToTarget._showCorr Then str &= frontFill(CRound(corr_coeff, 2), 6, " "c)
            If frmCCToTarget._showTTest Then str &= frontFill(CRound(TTest(), 1), 5, " "c)
            If frmCCToTarget._showOverlap Then str &= frontFill(CStr(overlap), 5, " "c)
            If frmCCToTarget._showBNDiff Then str &= frontFill(CRound(BNDiff, 2), 6, " "c)
            If frmCCToTarget._showYear Then str &= frontFill(yearDated.ToString(), 5, " "c)
            str = str & trueChar & warnChar
            Return str
        End Function
        ''' <summary>
        ''' The t-value is recomputed from the stored correlation and overlap on each call.
        ''' </summary>
        Public Function TTest() As Single
            Return calcTTest(corr_coeff, overlap)
        End Function
    End Structure

    Public Enum CondReportEndYearDisplayT As Integer
        eNOENDYEAR = 0
        eENDYEARINCOLUMN = 1
        eENDYEARRINTERVALCOLUMN = 2
        eENDYEARINTERVALEXTENDSCOMMENT = 3
    End Enum
    Public Enum addBestModeT As Integer
        eADDBESTMATCH = 0
        eADDBEST_EXPANDYOUNGSIDE = 1
        eADDBEST_EXPANDOLDSIDE = 2
    End Enum
    Public Enum checkOperation As Integer
        CHECKALL = 0
        UNCHECKALL = 1
        INVERTCHECK = 2
        UNCHECKSHORT = 3
        UNCHECKNONOVERLAP = 4
    End Enum
    ''' <summary>
    ''' Column indexes of a collection list. eCOLMemberId, colText and eCOLFirstUsed share value 1,
    ''' and eCOLMAX equals the last column, eCOLPath (15).
    ''' </summary>
    Public Enum collectionColumn As Integer
        eCOLNotUsed = 0
        eCOLFirstUsed = 1
        eCOLMemberId = 1
        colText = 1 'the item's own text; the columns after it are its subitems
        eCOLSameStem = 2
        eCOLOffset = 3
        eCOLEndYear = 4
        eCOLStartYear = 5
        eCOLLength = 6
        eCOLFileName = 7
        eCOLZEROV = 8
        eCOL_CC = 9
        eCOL_TT = 10
        eCOL_OVL = 11
        eCOL_INFO = 12
        cCOLDistanceToPith = 13
        eCOLComment = 14
        eCOLPath = 15
        eCOLMAX = 15
    End Enum
    Public Enum eCommentWriting As Integer
        eNOWRITECOMMENT = 0
        eWRITECOMMENTTODATAFILE = 1
        eWRITECOMMENTTOTXT = 2
        eWRITECOMMENTTOTXT_NORWLHD = 3
        eWRITESTRIPPEDHEIDELBERGWITHDISTTOPITH = 4
    End Enum
    ''' <summary>
    ''' eMAXDETREND equals eCORRIDORDETREND (5), the highest method.
    ''' </summary>
    Public Enum eDETRENDED As Integer
        eNODETREND = 0
        eEXPDETREND = 1
        eHEAVYDETREND = 2
        eINDIVIDMEANDETREND = 3
        ePOLYNOMDETREND = 4
        eCORRIDORDETREND = 5
        eMAXDETREND = 5
    End Enum
    Public Structure headerInfoTx
        Public siteId As String
        Public siteName As String
        Public speciesCode As String
        Public country As String
        Public speciesName As String
        Public elevation As String
        Public LatLong As String
        Public leadInvestigator As String
        Public firstYear As Integer
        Public lastYear As Integer
        Public otherDecodables As String
        Public Comment As String
    End Structure
    Public Structure origDataT
        Public origDataTxt As String
        Public coordIx As Integer
        Public ringNumber As Integer
        Public updateFlag As Boolean
        Public isZeroRing As Boolean
        Public blueChannel As Single
    End Structure
    Public Enum refreshT As Integer
        NOREFRESH = 0
        SHOULDREFRESH = 1
        MAKEREFRESH = 2
    End Enum
    Public Enum sampleAddingT As Integer
        eFROMSAMPLE = 0
        eFROMCOLLECTION = 1
    End Enum
    Public Enum sampleUpdateTypeT As Integer
        eSU_SLIMMING = 1
        eSU_CROSSDATINGQUALITY = 2
        eSU_SORTBYTTESTCHECKBOX = 3
    End Enum

    ''' <summary>
    ''' Open-dialog filter and plain extension for each fileTypeT value, filled by initialize; types
    ''' without an entry stay Nothing. initNormType later replaces the DXXTYPE entries.
    ''' </summary>
    Public wildTypeT(21) As String
    Public typeT(21) As String
    Public toolboxData As New toolboxDataT

    Public Enum seasonWoodTypeT As Integer
        eFULLRING = 0 ' For both single and set/collection, jump to lowest value in set/collection
        eEARLYWOOD ' Early or to the left for single, highest of earlywood-members for set/collection
        eLATEWOOD ' Late or to the right for single, highest of latewood-members for set/collection
        eFULLRINGDETRENDED
    End Enum
    Public selectedWoodType As seasonWoodTypeT = seasonWoodTypeT.eFULLRING

    ''' <summary>
    ''' Decadal files shared by all collections, keyed by file name; see findProperDecadalFile and
    ''' close_UnUsed_decadalfiles.
    ''' </summary>
    Public membersDecadalFiles As New Collection

    ''' <summary>
    ''' eMAXSORTBY equals the last real entry, eSORTBYPROP2YRSLIMITED (12).
    ''' </summary>
    Public Enum sortByT As Integer 'names MUST be max 8 characters to fit into selector tables as they are
        eSORTBYTOOLBOX = 0
        eSORTBYPROP2YRS
        eSORTBYHOLLSTEIN
        eSORTBYBAILLEPILCHER
        eSORTBYCROSS84FILTER
        eSORTBYBESANCONIE
        eSORTBYCORRIDOR
        eSORTBYSKELETONCHI2
        eSORTBYSKELETONCORR
        eSORTBYGLK
        eSORTBYCHI2TTEST
        eSORTBYMEANSF
        eSORTBYPROP2YRSLIMITED
        eMAXSORTBY = 12
    End Enum
    Private _allowTabWarnings As Boolean = True

    ''' <summary>
    ''' One-shot flag: when set, the next close_UnUsed_decadalfiles call only clears it and returns.
    ''' </summary>
    Private disable_close_UnUsed_decadalfiles As Boolean = False

    ''' <summary>
    ''' Default '#'-terminated key list, used by encodedKeysParameter when no Heidelberg key
    ''' parameter is stored; it already holds 'Comment#'.
    ''' </summary>
    Private knownProperties As String = "Comment#SiteId#Location#EarthCoord#Elev#State#SpeciesCode#SpeciesName#WaldKante#Sapwood#DistanceToPith#YearsToPith#Interpretation#LocationCharacteristics#SoilType#Project#Personal_ID#DateOfSampling#DeTrend#Name#Members#"
    Public TimeLinesDefaultData As New timeLinesRequest
    Public DendroDBDuplicates As Integer = 0
    Public DendroDBFirstDuplicateLine As Integer = 0
    Public DendroDBDuplicatedText As String = ""

    Public Enum eMembersHandling As Integer
        eUNCHECKALREADYINTARGET = 0
        eUNCHECKALREADYINTARGETIFSAMEENDYEAR = 1
        eCHECKIFSAMESTEMINTARGET = 2
        eUNCHECKALLWITHZEROINSIDE = 3
        eUNCHECKTOOSHORT = 4
        eUNCHECKONCORRNOTHIGHENOUGH = 5
        eUNCHECKONCORRNOTLOWENOUGH = 6
        eUNCHECKONTOOSHORTOVERLAP = 7
        eUNCHECKONSAMESTEMMARK = 8
        eCOMMENTSCLEAR = 9
        eCOMMENTSCOPYFILENAMESTO = 10
        eCOMMENTSCOPYMEMBERIDENT = 11
        eCOMMENTSINSERT = 12
        eCLEARPROPERTIES = 13
        eRENAMEPROPERTYKEYS = 14
    End Enum

    ''' <summary>
    ''' Default sort selector; p_sortBy starts from it and indexes selectorsGlobal.
    ''' </summary>
    Public p_SORTBYDEFAULT As sortByT = sortByT.eSORTBYPROP2YRSLIMITED
    Public p_sortBy As sortByT = p_SORTBYDEFAULT
    Public Enum eSumByStem As Integer
        eNO_SUMBYSTEM = 0
        eSUMBYSTEMALLDATA = 1
        eSUMBYSTEMMULTIRADII = 2
    End Enum
    'TARGET VARS
    Public sourceForSuccessiveAddition As frmCollection = Nothing

    'Type for keeping tract of ring pattern
    Public Enum curveTypeT As Integer
        RINGNORMDATA = 1
        CORRORTTESTFUNC = 2
        BLOCKWISECORR = 3
    End Enum
    ''' <summary>
    ''' Default t-value limits, single-sample and general, for report inclusion; the p_ copies hold
    ''' the values in use.
    ''' </summary>
    Public Const REQUIRED_SINGLE_T_FOR_REPORT As Double = 5.5
    Public Const REQUIRED_T_FOR_REPORT As Double = 4
    Public p_required_Single_T_For_report As Double = REQUIRED_SINGLE_T_FOR_REPORT
    Public p_required_T_For_report As Double = REQUIRED_T_FOR_REPORT

    'General properties
    Public p_maxSelectorIndex As Integer = 12

    'Text without translation
    Public deTrendTag As String = "DeTrend"
    Public deTrendCORRITag As String = "DeTrendCORRI"
    Public nameTag As String = "Name"
    ''' <summary>
    ''' CDendroTag, cooRecorderTag and licenseTag are the three tags isSyreniaTag accepts.
    ''' </summary>
    Public CDendroTag As String = "CDendro"
    Public cooRecorderTag As String = "CooRecorder"
    Public licenseTag As String = "licensedTo"
    Public membersTag As String = "Members"
    Public distanceToPithTag As String = "DistanceToPith"
    ''' <summary>
    ''' Upper-case copies of the pith tags for comparison with UCase text, as in looksastagged.
    ''' </summary>
    Public distanceToPithTagUCase As String = "DISTANCETOPITH"
    Public yearsToPithTag As String = "YearsToPith"
    Public yearsToPithTagUCase As String = "YEARSTOPITH"

    Public showSproutDistributionByDefault As Boolean = False

    'The subtraction of these sizes is loaded from preference file. Values are representative of dual screen working.
    Public niceMdiDendroWidthMargin As Integer = 40
    Public niceMdiDendroHeightMargin As Integer = 35
    Public minimumFrameSize As Integer = 1100

    ''' <summary>
    ''' Must run before anything reads typeT, wildTypeT, the d-spacing values or selectorsGlobal. It
    ''' fills the extension tables by fileTypeT index, copies the spacing defaults and creates the
    ''' selectors.
    ''' </summary>
    Public Sub initialize()

        wildTypeT(fileTypeT.POSTYPE) = "*.pos"
        wildTypeT(fileTypeT.WIDTYPE) = "*.wid"
        wildTypeT(fileTypeT.DXXTYPE) = "*.d12"
        wildTypeT(fileTypeT.DECTYPE) = "*.dec"
        wildTypeT(fileTypeT.FILTYPE) = "*.fil"
        wildTypeT(fileTypeT.rwlType) = "*.rwl"
        wildTypeT(fileTypeT.CRNTYPE) = "*.crn"
        wildTypeT(fileTypeT.RWCTYPE) = "*.rwc"
        wildTypeT(fileTypeT.RWLLATEWOODTYPE) = "*.rwl"
        wildTypeT(fileTypeT.RWLEARLYWOODTYPE) = "*.rwl"
        wildTypeT(fileTypeT.HEIDELBERG) = "*.fh"
        ' Several types share '.rwl' or '.txt', so say_ftype can map such an extension back to
        ' only one of them.
        wildTypeT(fileTypeT.BESANCON1992) = "*.txt"

        typeT(fileTypeT.POSTYPE) = ".pos"
        typeT(fileTypeT.WIDTYPE) = ".wid"
        typeT(fileTypeT.DXXTYPE) = ".d12"
        typeT(fileTypeT.DECTYPE) = ".dec"
        typeT(fileTypeT.FILTYPE) = ".fil"
        typeT(fileTypeT.rwlType) = ".rwl"
        typeT(fileTypeT.CRNTYPE) = ".crn"
        typeT(fileTypeT.RWCTYPE) = ".rwc"
        typeT(fileTypeT.RWLLATEWOODTYPE) = ".rwl"
        typeT(fileTypeT.RWLEARLYWOODTYPE) = ".rwl"
        typeT(fileTypeT.HEIDELBERG) = ".fh"
        typeT(fileTypeT.BESANCON1992) = ".txt"
        ' DATW, compact, tabular, marker, D and CAT types get a plain extension but no wildcard
        ' entry.
        typeT(fileTypeT.DATWTYPE) = ".datw"
        typeT(fileTypeT.COMPACTFORMAT) = ".datc"
        typeT(fileTypeT.TABULARFORMAT) = ".txt"
        typeT(fileTypeT.MARKERFORMAT) = ".txt"
        typeT(fileTypeT.DTYPE) = ".d"
        typeT(fileTypeT.CATTYPE) = ".cat"

        dBlockLng = cBlockLng
        dBlockDist = cBlockDist
        dRingDist = cRingDist
        ' createSelectors is given an empty ring chain here; selectorsGlobal receives the created
        ' selectors.
        Dim tephra As ringChain = Nothing
        selectorDef.createSelectors(tephra, selectorsGlobal)

    End Sub

    ''' <summary>
    ''' Must follow any change of p_sortBy: the normalized-file extension comes from the current
    ''' sort selector, so say_ftype and knownSingleSampleFilenameExtension then recognise that
    ''' selector's files.
    ''' </summary>
    Public Sub initNormType() 'call after defining sortby
        typeT(fileTypeT.DXXTYPE) = selectorsGlobal(p_sortBy).normFileExtension()
        wildTypeT(fileTypeT.DXXTYPE) = "*" & typeT(fileTypeT.DXXTYPE)
    End Sub

    ''' <summary>
    ''' Replaces the last extension with the one for fType; for example, 'core1.wid' with POSTYPE
    ''' gives 'core1.pos'.
    ''' </summary>
    Public Function typedFileName(ByVal fName As String, ByVal fType As fileTypeT) As String
        Dim firstp As Integer = 1
        Dim logicalFilename As String = Mathlib.scantoLastOf(fName, firstp, ".")
        typedFileName = logicalFilename & typeT(fType)

    End Function
    Public Function logicalName(ByVal fName As String) As String
        Return removeKnownFilenameExtension(fName)
    End Function
    ''' <summary>
    ''' Case-insensitive; the extension is expected with its leading dot.
    ''' </summary>
    Public Function knownMultiSampleFilenameExtension(ByVal ext As String) As Boolean
        ext = UCase(ext)
        Return ext = ".RWL" Or ext = ".RWC" Or ext = ".FH" Or ext = ".DEC" _
        Or ext = ".TXT" Or ext = ".FIL" Or ext = ".RWL_CRNS"
    End Function
    Public Function knownSingleSampleFilenameExtension(ByVal ext As String) As Boolean
        ext = UCase(ext)
        ' The normalized extension depends on initNormType, so the accepted set changes with the
        ' sort selector.
        Dim norm_ext As String = UCase(typeT(fileTypeT.DXXTYPE))
        Return ext = ".WID" Or ext = ".POS" Or ext = ".CAT" Or ext = ".CRN" _
        Or ext = ".DATC" Or ext = ".DATW" Or ext = ".D" Or ext = norm_ext
    End Function
    Public Function knownFilenameExtension(ByVal ext As String) As Boolean
        Return (knownMultiSampleFilenameExtension(ext) = True) OrElse (knownSingleSampleFilenameExtension(ext))
    End Function
    ''' <summary>
    ''' '.txt' is known but shared by the Besancon, tabular and marker formats, so it never counts
    ''' as unambiguous.
    ''' </summary>
    Public Function unambigousFilenameExtension(ByVal ext As String) As Boolean
        ext = UCase(ext)
        If ext = ".TXT" OrElse Not knownFilenameExtension(ext) Then Return False
        Return True
    End Function
    ''' <summary>
    ''' ext is taken from firstp after scantoLastOf and compared with dotted extensions. Example:
    ''' 'a.b.rwl' gives 'a.b', while 'sample.xyz' is returned whole because .xyz is not a known
    ''' extension.
    ''' </summary>
    Public Function removeKnownFilenameExtension(ByVal fName As String) As String
        Dim firstp As Integer = 1
        Dim l_fName = Mathlib.scantoLastOf(fName, firstp, ".")
        Dim ext As String = Mid(fName, firstp)
        If Not knownFilenameExtension(ext) Then Return fName
        Return l_fName
    End Function

    ''' <summary>
    ''' Adds the data shown in window w to the target collection. Unsaved data is refused with a
    ''' message, since the member is added by file name. The offset is where the ring chain was
    ''' matched when matchedTo is set, otherwise currentOffset. Returns True whenever
    ''' addToCollection finishes without a runtime error, whatever that call returns; an error
    ''' leaves False.
    ''' </summary>
    Public Function addOpenDatasetToCollection(ByRef w As formInfoClass, ByRef myRingchain As ringChain, ByRef currentOffset As Int32) As Boolean

        On Error GoTo errorExit
        Dim doCancel As Boolean
        Dim fName As String
        Dim coreId As String = ""
        Dim decHeader As String = ""
        If w.unSaved Or w.unSavedBlock Then
            MsgBox("Please, save this data in a file before adding it to a collection!")
            Exit Function
        End If
        ' A sample window supplies its own file, core id and header; otherwise the collection's
        ' file name is used.
        If w.isFrmSample Then
            fName = myRingchain.fullFileName
            coreId = myRingchain.coreId
            decHeader = myRingchain.decHeader.memberInfo()
        Else
            fName = w.myCollection.fullFileName
        End If

        Dim useCurrentOffset As Boolean = Not (Not (sourceForSuccessiveAddition Is Nothing) AndAlso frmAddSpec.addAsCheckedSample())
        Dim offsetToUse As Int32 = CInt(IIf(myRingchain.matchedTo = "", currentOffset, myRingchain.matchedAtOffset))

        ' askOffset and lastAdd are both True, so the user can be asked for the offset and the
        ' target list is re-sorted at once.
        addToCollection(sampleAddingT.eFROMSAMPLE, True, fName, coreId, offsetToUse, myRingchain.rings, _
                            myRingchain.zeroValues, doCancel, myRingchain, True)

        Return True
errorExit:
    End Function

    Public Function getTargetCollection() As dendroCollection
        'This is the FIRST collection marked as a target-collection
        'Or Nothing if none is found
        On Error GoTo erh
        ' Walks the MDI child windows with getCWindows and nextCWindow. An error is shown in a
        ' message box and Nothing is returned.
        Dim w As formInfoClass = Nothing
        Dim dummy As Int32
        mdiDendro.getCWindows(dummy)
        While mdiDendro.nextCWindow(w, dummy)
            If w.isTargetCollection Then
                getTargetCollection = w.myCollection
                Exit Function
            End If
        End While
        Exit Function
erh:
        MsgBox("Error in getTargetCollection:" & vbCrLf & Err.Description)
    End Function

    ''' <summary>
    ''' Fills rings, zero values, dated flag, dated year and header comment from a ring chain. The
    ''' file is loaded only when aRingChain is Nothing, so a caller's chain is reused and a newly
    ''' loaded one is handed back. Returns False when loading fails or any error occurs.
    ''' </summary>
    Public Function getDatingInfo(ByVal Filename As String, ByVal fType As fileTypeT, ByRef coreId As String, ByRef atYear As Integer, _
            ByRef isDated As Boolean, ByRef rings As Integer, ByRef zeroValues As Integer, ByRef Comment As String, _
            ByRef aRingChain As ringChain, ByRef maySkipThis As Boolean, ByRef doCancel As Boolean) As Boolean

        On Error GoTo ErrorExit
        Dim dummy As Boolean = False
        If aRingChain Is Nothing Then 'Create ringChain only if not already presented
            aRingChain = mdiDendro.loadDataFile(Filename, fType, coreId, False, False, False, Nothing, maySkipThis, doCancel, dummy, Nothing)
        End If

        If aRingChain Is Nothing Then Exit Function
        With aRingChain 'load info-data
            rings = .years
            zeroValues = .zeroValues
            isDated = .dated
            atYear = .yearDated
            Comment = .decHeader.comment(False)
        End With

        getDatingInfo = True
        Exit Function

ErrorExit:

    End Function
    ''' <summary>
    ''' The member id is coreId when one is given, otherwise the file name without path and
    ''' extension.
    ''' </summary>
    Public Function createMemberID(ByRef addingType As sampleAddingT, _
        ByRef Filename As String, ByRef coreId As String, ByRef cancelled As Boolean) As String
        'coreId To use if Not previously supplied
        Dim firstp As Integer
        Dim dummy As String = ""
        Dim logFname As String = Mathlib.removePath(Filename, dummy)
        Dim memberId As String = coreId

        If memberId = "" Then memberId = Mathlib.scantoLastOf(logFname, firstp, ".")
        createMemberID = memberId

    End Function
    ''' <summary>
    ''' Core path for adding one file or ring chain as a member of the first target collection.
    ''' Returns True only when the target accepts the member; with no target collection, on cancel
    ''' or on a load failure it returns False.
    ''' </summary>
    Public Function addToCollection(ByRef sampleAdding As sampleAddingT, ByRef askOffset As Boolean, _
                ByRef Filename As String, ByRef coreId As String, ByRef retOffset As Int32, _
                ByRef rings As Int32, ByRef zeroValues As Int32, ByRef doCancel As Boolean, _
                ByRef ringChainToAdd As ringChain, ByVal lastAdd As Boolean, _
                Optional ByRef decHeaderToUse As clsTextBlock = Nothing) As Boolean

        On Error GoTo ErrorExit

        Dim rC As ringChain = ringChainToAdd
        Dim thisFileType As fileTypeT = fileTypeT.NOTYPE

        Dim dated As Boolean

        'Get datingInfo if rings or zeroValues are still unknown or 0!! 

        Dim memberId = createMemberID(sampleAdding, Filename, coreId, doCancel) 'identifies core - but should be more complex, not least in the .rwl case

        If doCancel Then Exit Function
        'Organize comment and type-information and rings and zeroValues to add
        Dim c_rings As Int32 = rings
        Dim c_zeroValues As Int32 = zeroValues
        Dim dateYear As Int32
        Dim comment As String
        Dim target As dendroCollection = getTargetCollection()
        'Adjust values if appropriate
        If c_rings = 0 Or c_zeroValues = 0 Then

            ' A file is loaded only when a count is missing and no ring chain was given; the chain
            ' then supplies any missing count plus dating state and comment.
            If rC Is Nothing Then
                rC = mdiDendro.loadDataFile(Filename, say_ftype(Filename), coreId, False, False, False, target, decHeaderToUse)
                If rC Is Nothing Then Exit Function
            End If

            If c_rings = 0 Then c_rings = rC.years()
            If c_zeroValues = 0 Then c_zeroValues = rC.zeroValues
            dated = rC.dated
            dateYear = rC.yearDated
            comment = rC.decHeader.comment(False)
        End If

        ' For data added from a sample, the comment is dropped, in the chain's header as well,
        ' unless the setting to copy sample comments is on.
        If sampleAdding = sampleAddingT.eFROMSAMPLE And Not frmMoreSettings.p_copySampleCommentsToCollections Then _
            comment = "" : rC.decHeader.comment(False) = comment

        'Perform the adding

        If Not (target Is Nothing) Then 'multi

            Dim goodToAdd As Boolean
            ' A target with members checks file, id and offset through legalToAdd2, which may
            ' change retOffset or set doCancel; an empty, undated target forces offset 0.
            If target.memberCount > 0 Then
                If Not target.legalToAdd2(Filename, memberId, retOffset, doCancel) Then Exit Function
            Else
                goodToAdd = True
                If Not target.dated Then retOffset = 0
            End If

            'Set up required parameters for loading file
            Dim pathh As String = "" 'll get these from the the returns
            Dim file__ As String = ""
            Dim ext As String = ""
            Mathlib.takeFileNameIntoPieces(Filename, pathh, file__, ext)

            ' useCurrentOffset is False only during successive addition (a source collection is
            ' set) when samples are not added as checked; acceptDataFile receives its negation.
            Dim useCurrentOffset As Boolean = Not (Not (sourceForSuccessiveAddition Is Nothing) AndAlso Not frmAddSpec.addAsCheckedSample())
            'try to add filedata/member:
            If Not (decHeaderToUse Is Nothing) Then rC.decHeader = decHeaderToUse
            Dim m As memberFile = _
            target.acceptDataFile(askOffset, Filename, coreId, memberId, retOffset, Not useCurrentOffset, _
                c_zeroValues, dateYear, rC)

            ' The new member takes over the chain's header, dated flag and file type.
            If Not (m Is Nothing) Then 'perform some operations
                If Not (rC Is Nothing) Then
                    m.decHeader = rC.decHeader
                    With m
                        .dated = rC.dated
                        .fType = rC.fType
                    End With
                End If
                ' Re-sorting only on the last add avoids doing it once per member in a batch;
                ' addToCollectionTerminate does the same refresh for batches that end without
                ' lastAdd.
                If lastAdd Then
                    target.updateListView() 'Resort based on crosscorr/ttest data etc
                    target.updateFromListView()
                    target.updateListView()
                End If
                addToCollection = True
            End If
        End If

' Reached on errors and on normal exit alike; the local reference is dropped either way.
ErrorExit:
        rC = Nothing
    End Function
    ''' <summary>
    ''' Final refresh for a batch added with lastAdd False; it requires an existing target
    ''' collection.
    ''' </summary>
    Public Sub addToCollectionTerminate()
        Dim target As dendroCollection = getTargetCollection()
        'Adjust values if appropriate

        target.updateListView() 'Resort based on crosscorr/ttest data etc
        target.updateFromListView()
        target.updateListView()
    End Sub

    ''' <summary>
    ''' Recognises two forms. In the first, the text starts with 'DATED' and the first digit or
    ''' minus sign after column 5 starts the year word. The second is '#C DATED &lt;year&gt;'.
    ''' Example: '#C dated 1734' gives 1734 and 'DATED 1650' gives 1650. Returns False, leaving
    ''' yearFound alone, when neither form matches or a conversion error occurs.
    ''' </summary>
    Public Function dateYearInString(ByVal ftxt As String, ByRef yearFound As Int32) As Boolean
        Dim i As Int32
        On Error GoTo errh

        'Also look for yearFound presented in "date = %%%%" format
        'Currently (2003-01-01) : find date = in "heidelberg" style and "datedfrom" in rwl-file
        'Start. trim ftxt - there must be spaces left after the right word
        Dim ftxt1 As String = Trim(ftxt)
        Dim ftxtLng As Int32 = Len(ftxt1)
        Dim p As Int32 = 1
        'First word must be '#C' and the next one must be "DATED"
        'then the rest is payload
        Dim firstWord As String = UCase(Mathlib.getword(ftxt, p))
        Dim secondWord As String = UCase(Mathlib.getword(ftxt, p))
        Dim payLoad As String = UCase(Mathlib.getword(ftxt, p))
        If UCase(Mid(ftxt1, 1, 5)) = "DATED" _
            Or ((firstWord = "#C") And (secondWord = "DATED") And (Len(payLoad) > 0)) Then
            If UCase(Mid(ftxt1, 1, 5)) = "DATED" Then
                'Behandla rwl-specen där date finns i en egen qrad
                For i = 6 To ftxtLng
                    If isDigit(Mid(ftxt1, i, 1)) _
                    Or (Mid(ftxt1, i, 1) = "-") Then
                        p = i
                        Dim hword As String = getword(ftxt1, p)
                        yearFound = CInt(CVal(hword))
                        Return True
                    End If
                    'go on
                Next i
            Else
                yearFound = CInt(CVal(payLoad))
                Return True
            End If


        End If
errh:
    End Function
    ''' <summary>
    ''' Builds a core id from a file name by removing path and extension. A name longer than 8
    ''' characters is replaced by up to 8 characters after its last underscore when those are more
    ''' than 2, and any result is cut to 8. Example: 'site_AB123456789.rwl' gives 'AB123456'.
    ''' 'longsample_x1.wid' keeps its name, since only 'x1' follows the underscore, and becomes
    ''' 'longsamp'.
    ''' </summary>
    Public Function coreId_of_fname(ByRef fName As String) As String
        Dim retVal As String
        Dim p As Int32
        Dim coreId As String
        Dim lgth As Int32
        Dim dummy As String = ""
        coreId = removePath(fName, dummy)
        p = 1
        coreId = Mathlib.scantoLastOf(coreId, p, ".")
        lgth = Len(coreId)
        If lgth > 8 Then
            p = Len(coreId)
            If scanback(coreId, p, "_"c) Then
                retVal = Mid(coreId, p + 1, 8)
                If Len(retVal) > 2 Then coreId = retVal
            End If
        End If
        If Len(coreId) > 8 Then coreId = Mid(coreId, 1, 8)
        Return coreId
    End Function

    ''' <summary>
    ''' Maps a file name's extension, compared in lower case with its dot, to a fileTypeT through
    ''' typeT, so initialize must have run. '.dec' and '.rwl' both give rwlType, '.rwl_crns' gives
    ''' CRNTYPE and '.txt' gives BESANCON1992. Any other extension, a name without a dot or an error
    ''' gives NOTYPE (0).
    ''' </summary>
    Public Function say_ftype(ByRef fName As String) As fileTypeT
        Dim extension As String
        Dim p As Int32
        On Error GoTo errh
        p = Len(fName)
        If Mathlib.scanback(fName, p, "."c) Then
            extension = LCase(Mid(fName, p))
            Select Case extension
                Case typeT(fileTypeT.POSTYPE)  ' Equiv pos.
                    Return fileTypeT.POSTYPE
                Case typeT(fileTypeT.WIDTYPE)  ' Equiv wid.
                    Return fileTypeT.WIDTYPE
                Case typeT(fileTypeT.DXXTYPE)  ' Equiv d12
                    Return fileTypeT.DXXTYPE
                Case typeT(fileTypeT.DECTYPE), typeT(fileTypeT.rwlType)   ' Equiv dec.rwl
                    Return fileTypeT.rwlType
                Case typeT(fileTypeT.HEIDELBERG)
                    Return fileTypeT.HEIDELBERG
                Case typeT(fileTypeT.BESANCON1992)
                    Return fileTypeT.BESANCON1992
                Case typeT(fileTypeT.FILTYPE)   ' Equiv FIL
                    Return fileTypeT.FILTYPE
                Case typeT(fileTypeT.CRNTYPE), ".rwl_crns"   ' Equiv crn
                    Return fileTypeT.CRNTYPE
                Case typeT(fileTypeT.RWCTYPE)   ' Equiv rwc
                    Return fileTypeT.RWCTYPE
                Case typeT(fileTypeT.DATWTYPE)   ' Equiv datw
                    Return fileTypeT.DATWTYPE
                Case typeT(fileTypeT.DTYPE)   ' Equiv d, 
                    Return fileTypeT.DTYPE
                Case typeT(fileTypeT.CATTYPE)   ' Syrenia Benthos application extension
                    Return fileTypeT.CATTYPE
                Case typeT(fileTypeT.COMPACTFORMAT)   ' Equiv datc, compact format
                    Return fileTypeT.COMPACTFORMAT
            End Select
        End If
errh:
    End Function
    ''' <summary>
    ''' Builds the correlation line for one position. part1 holds the 5-wide offset, a '*' when
    ''' markOffset is set, and the 4-wide overlap. part2 holds, for each of the 13 tool positions in
    ''' frmAlgoritm order whose selector is displayed, its enabled fields 0 and 1, rounded to their
    ''' decimals and widths. Both parts are also returned through the optional arguments.
    ''' </summary>
    Public Function mkCorrInfoAll(ByRef korrInfo As selectorDef.qualityOfPosExtendedT, ByVal markOffset As Boolean, _
        ByVal extraFill As Integer, Optional ByRef part1 As String = "", Optional ByRef part2 As String = "") As String

        Dim j As Integer
        Dim offsetMark As String = CStr(IIf(markOffset, "*", " "))
        Dim allData As String = ""
        Dim posNumb As Integer = 0
        Dim currentSelector As selectorDef.selectorBase

        ' Without data or overlap, a blank string as wide as the displayed selectors plus
        ' cBlockDist keeps the columns aligned; part1 and part2 are left unchanged.
        If korrInfo Is Nothing OrElse korrInfo.overlap <= 0 Then

            'no info available
            'calculate length of corrInfoAll
            Dim infoTextLength As Int32 = 0

            For j = 0 To p_maxSelectorIndex 'ToolboxData.maxPosNr
                posNumb = frmAlgoritm.toolAtThisPosition(j)
                currentSelector = selectorsGlobal(posNumb)
                If currentSelector.display Then
                    infoTextLength += currentSelector.width
                End If
            Next j
            currentSelector = Nothing
            Return Space(cBlockDist + infoTextLength)
        End If
        For j = 0 To p_maxSelectorIndex 'ToolboxData.maxPosNr
            posNumb = frmAlgoritm.toolAtThisPosition(j)
            currentSelector = selectorsGlobal(posNumb)
            If currentSelector.display Then
                Dim i As Integer
                For i = 0 To 1 'In the general calculation, graphic is always 2 wide
                    If currentSelector(i) Then
                        allData &= Space(extraFill) & frontFill(CRound(korrInfo.quality(posNumb, i), currentSelector.decimals(i)), currentSelector.width(i), " "c)
                    End If
                Next i
            End If
        Next j
        With korrInfo
            part1 = frontFill(CStr(.offsetInRef), 5, " "c) & offsetMark & Space(extraFill) & frontFill(CStr(.overlap), 4, " "c)
        End With
        part2 = allData
        currentSelector = Nothing
        Return part1 & part2
    End Function
    Public Function mkCorrInfoAllHd(ByVal lineNo As Integer, ByVal extraFill As Integer) As String
        Dim corrInfoHdLine As String = ""
        If lineNo = 2 Then corrInfoHdLine = " Off" & Space(extraFill) & " Over"
        If lineNo = 3 Then corrInfoHdLine = " set" & Space(extraFill) & "  lap"
        If lineNo = 2 Or lineNo = 3 Then corrInfoHdLine &= selectorDef.selectorsHeader(lineNo - 1, extraFill)
        Return corrInfoHdLine
    End Function
    ''' <summary>
    ''' Difference between two results in the measure of the current sort selector: GLK and t-value,
    ''' skeleton chi², or correlation and t-value. Other selectors give '', and corrDiffHd supplies
    ''' matching two-line titles.
    ''' </summary>
    Public Function corrDiff(ByRef korr1Data As selectorDef.qualityOfPosExtendedT, _
                            ByVal korr2Data As selectorDef.qualityOfPosExtendedT) As String
        Select Case p_sortBy
            Case sortByT.eSORTBYGLK
                Return frontFill(CRound(korr1Data.GLK - korr2Data.GLK, 2), 8, " "c) _
                            & frontFill(CRound(korr1Data.TTest - korr2Data.TTest, 1), 6, " "c)
            Case sortByT.eSORTBYSKELETONCHI2
                Return frontFill(CRound(korr1Data.skeletonChi2 - korr2Data.skeletonChi2, 1), cBlockDist, " "c)
            Case selectorDef.corrSelectorIx
                Return frontFill(CRound(korr1Data.corr - korr2Data.corr, 2), 8, " "c) _
                            & frontFill(CRound(korr1Data.TTest - korr2Data.TTest, 1), 6, " "c)
            Case Else
                Return ""
        End Select
    End Function
    Public Function corrDiffHd(ByVal lineNr As Integer) As String
        Dim titleDist As Integer = 8
        Dim lin1 As String = ""
        Dim lin2 As String = ""
        Select Case p_sortBy
            Case sortByT.eSORTBYGLK
                titleDist = 14
                lin1 = "--Diff----"
                lin2 = "GLK- GlkTT"
            Case sortByT.eSORTBYSKELETONCHI2
                titleDist = cBlockDist
                lin1 = "Diff--"
                lin2 = "SKChi2"
            Case selectorDef.corrSelectorIx
                titleDist = 14
                lin1 = "--Diff----"
                lin2 = "Corr TTest"
        End Select
        If lineNr = 1 Then Return lin1 Else Return lin2
    End Function
    ''' <summary>
    ''' Module-level version of cc_Info.mkCrossCorrInfo for a quality object, with the BN column
    ''' taken from corrdiff; it uses the same frmCCSpec flags and widths.
    ''' </summary>
    Public Function mkCrossCorrInfo(ByRef aKorrData As selectorDef.qualityOfPosExtendedT, ByVal corrdiff As Single) As String
        Dim str As String = ""
        With aKorrData
            If frmCCSpec._showOffset Then str = frontFill(CStr(.offsetInRef), 4, " "c)
            If frmCCSpec._showCorr Then str = str & frontFill(CRound(.corr, 2), 6, " "c)
            If frmCCSpec._showTTest Then str = str & frontFill(CRound(.TTest, 1), 5, " "c)
            If frmCCSpec._showOverlap Then str = str & frontFill(CStr(.overlap), 5, " "c)
            If frmCCSpec._showBNDiff Then str = str & frontFill(CRound(corrdiff, 2), 6, " "c)
        End With
        Return str

    End Function
    ''' <summary>
    ''' Titles are sized to the columns of mkCrossCorrInfo, at 4, 6, 5, 5 and 6 characters; with
    ''' debug tools on, the correlation title sits one position further left.
    ''' </summary>
    Public Function crossCorrInfoHd() As String
        'Condition included and still valid - 2003
        'New check - only cross-correspondence method has these!

        Dim retStr As String = ""
        If frmCCSpec._showOffset Then retStr = "Offs"
        If parameters.p_enableDebugTools Then
            If frmCCSpec._showCorr Then retStr &= " Corr "
        Else
            If frmCCSpec._showCorr Then retStr &= "  Corr"
        End If
        If frmCCSpec._showTTest Then retStr &= "TTest"
        If frmCCSpec._showOverlap Then retStr &= " Olap"
        If frmCCSpec._showBNDiff Then retStr &= " BNDif"

        Return retStr

    End Function

    '-------------------Find String Beginning and end positions-------------------

    'This was wrappedReportNowWritten(ByVal htmlFilename As String, ByVal reportText As String) As String
    'changed 20091028 to allow result filtering (reinsertion of code at the end
    ' but name of the function need not be changed.
    Public Function wrappedReportNowWritten(ByVal filter As Boolean, ByVal htmlFilename As String, ByVal reportText As String) As String
        'The wrapping makes the string readable for Internet Explorer

        'Assuming htmlFilename is complete

        '<< 20060116 >> OK, LET'S go ahead and use standard text in a web-browser to avoid the fuzz
        '   decreased limit to 500
        Dim tag As String = ""
        If reportText.Length > 500 Then tag = "atEnd"
        Dim htmlText As String = wrapReportTextInHtml(filter, reportText, tag) '<< 20090129 >> Alla bokstäver < och > måste döpas om här!!!
        If Not writeFile_NoEdit(htmlFilename, htmlText) Then Return ""
        Return htmlText


    End Function
    ''' <summary>
    ''' Output is '&lt;html&gt;&lt;body&gt;', the optional jump link, the text, the optional end
    ''' anchor and the closing tags; one tag value names both link and anchor.
    ''' </summary>
    Private Function wrapReportTextInHtml(ByVal doFilterLTGTChars As Boolean, ByVal forHtmlTxt As String, ByVal tag As String) As String
        Dim tempText As String = "<html><body>" '<< 20090129 >> Added <body> tag to change text into preformatted with fixed fonts
        'Add jump link at beginning of report
        If tag <> "" Then tempText &= "<a href=""#" & tag & """>Jump to End-of-report</a><br>"

        Dim endText As String = ""
        If tag <> "" Then endText &= "<br><a name=""" & tag & """><small>At End-of-report</small></a>"
        endText &= "</body></html>"

        If doFilterLTGTChars Then tempText &= filterTextForHTML(forHtmlTxt) & endText Else tempText &= forHtmlTxt & endText

        Return tempText
    End Function
    ''' <summary>
    ''' Writes the text to a file, overwriting it. Error 75 (path/file access) on opening is retried
    ''' up to 7 times, with window messages pumped between tries; any other error ends the attempts
    ''' at once. On failure a message names the file and False is returned.
    ''' </summary>
    Public Function writeFile_NoEdit(ByVal htmlFilename As String, ByVal reportAsHtmlTxt As String) As Boolean
        Dim n_attempts As Integer = 0
        Dim fiHand As Integer
        Dim done As Boolean = False

        fiHand = FreeFile()

        'kolla om detta är nödvändigt i reporten... (skall vara deloaded så vi behöver en ny handle).
        Do While n_attempts < 7 And Not done
            done = True
            Try
                FileOpen(fiHand, htmlFilename, OpenMode.Output)
            Catch ex As Exception

                done = False
                If Err.Number = 75 Then 'May have been close but not deleted
                    n_attempts += 1
                    syrenia_DoEvents(0)
                Else
                    Exit Do
                End If
            End Try
        Loop
        If Not done Then 'Filen är redan öppen... :(

        Else
            PrintLine(fiHand, reportAsHtmlTxt)
            FileClose(fiHand)
            Return True
        End If
        FileClose(fiHand)

        MsgBox("Error in writeHtmlFileAsIs: " & Err.Description & vbCrLf & "Could not write " _
             & htmlFilename & " Write protected directory?")

        Return False

    End Function
    ''' <summary>
    ''' Escapes only '&lt;' and '&gt;', then lets pending window messages run.
    ''' </summary>
    Public Function filterTextForHTML(ByVal t As String) As String
        Dim tempText As String = t
        tempText = Replace(tempText, "<", "&lt;")
        tempText = Replace(tempText, ">", "&gt;")
        syrenia_DoEvents(0)

        Return tempText

    End Function

    '------ lblAutoSize-test to limit line usage function raised in april 2009--------

    Public Function scaledTextHeight(ByRef s As String, ByRef lblAutoSize As Label, ByRef maxLines As Int32) As Int32
        'Maybe not needing a label, just the font. But font is a value type... Use label
        lblAutoSize.Text = "one line"
        ' Measures the height of one line with a short text, then the height of s itself. The
        ' result is capped at maxLines lines, plus 7 pixels. Example: a line height of 13,
        ' maxLines 3 and a text 65 high give min(39, 65) + 7 = 46. The label is left showing s.
        Dim line As Int32 = lblAutoSize.Height
        lblAutoSize.Text = s
        Return Math.Min(maxLines * line, lblAutoSize.Height) + 7
    End Function

    ''' <summary>
    ''' Ruler text with one character per ring position: '0_', then '_' except at multiples of
    ''' cBlockDist, where the number is written and takes as many positions as it has digits.
    ''' Example: years 25 gives '0_________10________20___'. When p_plotOldestToRight is False, each
    ''' number is passed through invertString first.
    ''' </summary>
    Public Function rulerGrades(ByRef years As Int32) As String
        Dim grade As String = "0_"
        Dim p As Int32 = 2
        While p < years
            If (p \ cBlockDist * cBlockDist) = p Then
                Dim nextValue As String = CStr(p)
                If Not p_plotOldestToRight Then nextValue = invertString(nextValue)
                grade &= nextValue
                p += Len(nextValue) 'was 1 earlier
            Else
                grade &= "_"
                p += 1
            End If
        End While
        Return grade
    End Function

    ''' <summary>
    ''' Year ruler counting down from lateYear, with maxLng starting at 0. Years that are multiples
    ''' of cBlockDist are written in full. An underscore is added only while the text is shorter
    ''' than the number of years passed before the current one, so a year's digits take the places
    ''' of the years after it. Example with lateYear 1995: 1995 adds nothing, 1994..1991 add four
    ''' underscores, 1990 adds '1990' (length 8), and 1989..1987 add nothing until the count catches
    ''' up.
    ''' </summary>
    Public Function rulerYEARGrades(ByRef years As Int32, ByRef lateYear As Int32) As String
        Dim yearP As Int32 = lateYear
        Dim maxLng As Int32
        Dim retStr As String = ""
        While Len(retStr) < years
            If (yearP \ cBlockDist * cBlockDist) = yearP Then
                Dim nextValue As String = CStr(yearP)
                If Not p_plotOldestToRight Then nextValue = invertString(nextValue)
                retStr &= nextValue
            ElseIf Len(retStr) < maxLng Then
                retStr &= "_"
            End If
            yearP -= 1
            maxLng += 1
        End While
        Return retStr
    End Function

    ''' <summary>
    ''' Student t of a correlation: t = r·sqrt(n−2)/sqrt(1−r²), clamped to ±99.9. Example: r 0.5
    ''' with overlap 51 gives 0.5·7/0.866 ≈ 4.04. Overlaps under 3 give 0, and |r| ≥ 0.98 returns
    ''' ±99.9 directly, keeping the divisor away from zero; errors give 0.
    ''' </summary>
    Public Function calcTTest(ByVal corr As Single, ByVal overlap As Int32) As Single
        On Error GoTo ErrorExit
        Dim t As Double
        If overlap < 3 Then Return 0
        If corr >= 0.98 Then
            t = 99.9
            Return t
        ElseIf corr <= -0.98 Then
            t = -99.9
            Return t
        End If
        t = corr * System.Math.Sqrt(overlap - 2) / _
            System.Math.Sqrt(1 - corr * corr)
        If t > 99.9 Then t = 99.9
        If t < -99.9 Then t = -99.9
        Return t
ErrorExit:
        Return 0
    End Function
    ''' <summary>
    ''' Returns the text before the first CR LF with isMultiLine True. A comment without CR LF, or
    ''' one starting with CR LF, is returned whole with isMultiLine False.
    ''' </summary>
    Public Function line1Of(ByVal longComment As String, Optional ByRef isMultiLine As Boolean = False) As String
        On Error GoTo FirstLineAtErr
        Dim firstLinefeedLoc As Int32 = InStr(longComment, vbCrLf)
        If firstLinefeedLoc > 1 Then
            line1Of = Mid(longComment, 1, firstLinefeedLoc - 1)
            isMultiLine = True

        Else
            line1Of = longComment
            isMultiLine = False
        End If
FirstLineAtErr:
    End Function
    ''' <summary>
    ''' Returns the text after the first CR LF, or '' when there is none or nothing follows it.
    ''' Example: 'ab' + CR LF + 'c' has its break at 3 and length 5, so 'c' is returned.
    ''' </summary>
    Public Function fromLine2Of(ByVal longComment As String) As String
        'Line 2.... (at least)
        'Called FromLine2Of - no absolute limiter on the number of successive lines
        fromLine2Of = ""
        On Error GoTo RestAtError
        Dim firstLinefeedLoc As Int32 = InStr(longComment, vbCrLf)
        If firstLinefeedLoc > 0 _
            And firstLinefeedLoc + 1 < Len(longComment) Then fromLine2Of = Mid(longComment, firstLinefeedLoc + 2)
RestAtError:
    End Function
    ''' <summary>
    ''' Repeats RTrim and then cuts, with upto, at a carriage return that sits one character before
    ''' the end. It stops when a pass changes nothing, so stacked trailing line breaks and trailing
    ''' spaces are removed together.
    ''' </summary>
    Public Function stripTrailingEmptyLines(ByVal longComment As String) As String
        Dim keepGoing As Boolean
        Dim hstr As String
        Dim hstr2 As String
        Dim j As Int32
        hstr = longComment
        hstr2 = hstr
        keepGoing = True

        While keepGoing
            hstr = hstr2
            hstr2 = RTrim(hstr2) 'Remove white space
            j = Len(hstr2)
            'scanback to look for vbcrLf
            If scanback(hstr2, j, vbCr) Then
                If j = Len(hstr2) - 1 Then hstr2 = upto(hstr2, j)
            End If
            keepGoing = Not (hstr = hstr2)
        End While
        stripTrailingEmptyLines = hstr2
    End Function
    ''' <summary>
    ''' Pads line lineForInsert to 85 characters, appends insertText and rejoins rows 1..lNo with CR
    ''' LF; rows are numbered from 1. The text is returned unchanged unless lNo exceeds
    ''' lineForInsert, and lines always receives the row count.
    ''' </summary>
    Public Function insertTxtAtEndOfLineN(ByVal s As String, ByVal insertText As String, _
                                            ByVal lineForInsert As Int32, ByRef lines As Int32) As String
        Dim rows() As String = {""}
        Dim store As String
        Dim i As Int32
        Dim lNo As Int32 = 0
        getRowsFromMultiRowString(s, rows, lNo)
        If lNo > lineForInsert Then
            rows(lineForInsert) = trailFill(rows(lineForInsert), 85, " "c) & insertText
            store = rows(1)
            For i = 2 To lNo
                store &= vbCrLf & rows(i)
            Next i
            insertTxtAtEndOfLineN = store
        Else
            insertTxtAtEndOfLineN = s
        End If
        lines = lNo
    End Function
    ''' <summary>
    ''' Reads up to 10 non-blank lines from the 'helppath' file beside the program; a line starting
    ''' with '\' or '..' is made relative to the program directory. The first path that exists is
    ''' returned. If none exists, a message lists them: OK sets helpPath to the built-in web address
    ''' and Cancel returns False. A missing helppath file gives a message and False.
    ''' </summary>
    Public Function getHelpPath(ByRef helpPath As String) As Boolean

        On Error GoTo NoHelp
        Dim filePath As String = My.Application.Info.DirectoryPath & "\helppath"
        If Not (Mathlib.lookfile(filePath)) Then
            MsgBox("The path to the help file system should be in the file " & filePath _
                & vbCrLf & "There is no such file!")
            Return False
        End If
        Dim helpPos As Integer = FreeFile()
        FileOpen(helpPos, filePath, OpenMode.Input)
        Const maxNumberOfPathAlternatives As Integer = 10
        Dim i As Integer = 0
        Dim helpPath_alt(maxNumberOfPathAlternatives - 1) As String
        Dim foundHelpPath As String
        While i < maxNumberOfPathAlternatives And Not EOF(helpPos)
            foundHelpPath = LineInput(helpPos)
            Dim nextPathCandidate As String = Trim(foundHelpPath)
            If nextPathCandidate <> "" Then
                If Mid(nextPathCandidate, 1, 1) = "\" Then
                    nextPathCandidate = Mid(nextPathCandidate, 2)
                    nextPathCandidate = My.Application.Info.DirectoryPath & "\" & nextPathCandidate
                ElseIf Mid(nextPathCandidate, 1, 2) = ".." Then
                    nextPathCandidate = My.Application.Info.DirectoryPath & "\" & nextPathCandidate
                End If
                helpPath_alt(i) = nextPathCandidate
                i += 1
            End If
        End While
        FileClose(helpPos)
        ' Paths are tried in the order they were read.
        For j As Integer = 1 To i
            If Mathlib.lookfile(helpPath_alt(j - 1)) Then
                helpPath = helpPath_alt(j - 1)
                Return True
            End If
        Next j
        Dim msg As String = "Alternative paths to help information should be stored in the file" & vbCrLf & _
            filePath & vbCrLf & vbCrLf & "These paths were then found:"
        For j As Integer = 1 To i
            msg &= vbCrLf & helpPath_alt(j - 1)
        Next j

        Dim helpWebPath = "http://www.dendrohelp.example/forfun/dendro"
        msg &= vbCrLf & vbCrLf & _
            "None of these files exist!" & vbCrLf & _
            "This may be because you have not yet installed the CDendro helpfiles." & vbCrLf & _
            "If so, check out the dendrohelp.example/CDendro's homepage and look for ""Download CDendro Help files""!" & vbCrLf & vbCrLf & _
            "Another reason could be that your Help files are not installed at the default location." & vbCrLf & _
            "If so, you have to edit the file " & filePath & vbCrLf & _
             "and make it point at the Help file location." & vbCrLf & vbCrLf & _
                "Now trying to open helpfiles at " & helpWebPath
        If MsgBoxResult.Ok = MsgBox(msg, MsgBoxStyle.OkCancel) Then
            helpPath = helpWebPath
            Return True
        End If

        Return False

' Runtime errors close the file number and show a message; the function then returns False.
NoHelp:
        FileClose(helpPos)
        MsgBox("Could not find the help files! - Not installed yet?")

    End Function
    ''' <summary>
    ''' The flag is stored inverted: setNoTabMessage(True) turns the warnings off.
    ''' </summary>
    Public Function allowTabWarnings() As Boolean
        Return _allowTabWarnings
    End Function
    Public Sub setNoTabMessage(ByVal setNoMessage As Boolean)
        _allowTabWarnings = Not setNoMessage
    End Sub

    ''' <summary>
    ''' Two-line title for the skeleton columns, matching skeletonTxt: both measures, chi² only, or
    ''' correlation only; with neither displayed it returns ''.
    ''' </summary>
    Public Function skeletonHeader(ByVal lineNumb As Int32) As String
        skeletonHeader = ""
        If selectorDef.p_SkeletonChi2Display() And selectorDef.p_SkeletonCorrDisplay() Then
            If lineNumb = 1 Then Return "  -Skeleton"
            Return "  Chi2 Corr"
        End If

        If selectorDef.p_SkeletonChi2Display Then
            If lineNumb = 1 Then Return "  Skel" Else Return "  Chi2"
        End If

        If selectorDef.p_SkeletonCorrDisplay Then
            If lineNumb = 1 Then Return " Skel" Else Return " Corr"
        End If

    End Function
    ''' <summary>
    ''' Each value is written only when its display is on; with neither on, "" is returned.
    ''' </summary>
    Public Function skeletonTxt(ByVal skeletonChi2 As Single, ByVal skeletonCorr As Single) As String

        skeletonTxt = ""
        If selectorDef.p_SkeletonChi2Display Then skeletonTxt = Mathlib.frontFill(CRound(skeletonChi2, 1), 6, " "c)
        If selectorDef.p_SkeletonCorrDisplay Then skeletonTxt &= Mathlib.frontFill(CRound(skeletonCorr, 2), 5, " "c)
    End Function
    ''' <summary>
    ''' Finds a '#B#&lt;number&gt;#' tag, stores the number in blueChannel and returns the text
    ''' before and after the tag in leftover, dropping a trailing piece shorter than 2 characters.
    ''' Without a tag, or with a non-numeric value, it returns False, leaving blueChannel as it was
    ''' and leftover as the trimmed text.
    ''' </summary>
    Public Function removeBlueValue(ByVal txt As String, ByRef blueChannel As Single, ByRef leftover As String) As Boolean

        leftover = Trim(txt)
        Dim ix As Int32 = InStr(txt, "#B#")
        Dim bstr As String
        If ix > 0 Then
            Dim p As Int32 = ix + 3
            bstr = scanto(txt, p, "#"c)
            If aNumber(bstr) Then 'legal
                blueChannel = CValSng(bstr)
                Dim leftover2 As String
                Dim leftover1 As String = "" : If ix > 1 Then leftover1 = Mid(txt, 1, ix - 1)
                leftover2 = Mid(txt, p + 1)
                If leftover2.Length < 2 Then leftover2 = ""
                leftover = leftover1 & leftover2
                Return True
            End If

        End If
        Return False
    End Function
    ''' <summary>
    ''' Removes the first '#W#' from the trimmed text and returns True; otherwise leftover is the
    ''' trimmed text and False is returned.
    ''' </summary>
    Public Function removeSeasonwoodTag(ByVal txt As String, ByRef leftover As String) As Boolean

        leftover = Trim(txt)
        Dim ix As Int32 = InStr(leftover, "#W#")
        If ix > 0 Then
            Dim leftover2 As String = ""
            If ix > 1 Then leftover2 = Mid(leftover, 1, ix - 1)
            leftover = leftover2 & Mid(leftover, ix + 3)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Trims, then turns spaces, '/' and '\' into underscores; for example, ' a b/c ' becomes
    ''' 'a_b_c'.
    ''' </summary>
    Public Function legalizeSampleName(ByVal NameToUpdate As String) As String

        NameToUpdate = Trim(NameToUpdate)
        NameToUpdate = Replace(NameToUpdate, " ", "_")
        NameToUpdate = Replace(NameToUpdate, "/", "_")
        NameToUpdate = Replace(NameToUpdate, "\", "_")

        legalizeSampleName = NameToUpdate
    End Function

    ''' <summary>
    ''' Lets pending window messages run. With maxWaitSeconds 0 this happens on every call;
    ''' otherwise only when at least that many seconds have passed since the last run, counted by
    ''' DateDiff in whole-second boundaries. The last-run time is a Static shared by all callers.
    ''' </summary>
    Public Sub syrenia_DoEvents(ByVal maxWaitSeconds As Int32)
        Static isBusy As Boolean
        Static lastDoEventsCalled As Date = Now
        'waitintervals must be longer than zero
        'wait-time calc now works also at seconds change
        If maxWaitSeconds = 0 OrElse DateDiff(DateInterval.Second, lastDoEventsCalled, Now) >= maxWaitSeconds Then
            Application.DoEvents()
            lastDoEventsCalled = Now
        End If
        isBusy = False
    End Sub

    Public Sub useWaitCursorSet() 'Checkstate should be that now is was off
        'Application.UseWaitCursor could perhaps be a combination of the two...
        Application.UseWaitCursor = True
    End Sub
    Public Sub useWaitCursorReset() 'Checkstate should be that now is was on
        Application.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Returns the decadal file whose name matches case-insensitively. Otherwise it creates one,
    ''' stores it keyed by its file name and returns it, so each name maps to one shared object.
    ''' </summary>
    Public Function findProperDecadalFile(ByVal Filename As String) As decadalFile
        Dim aDecadalFile As decadalFile = Nothing, retFile As decadalFile = Nothing
        For Each aDecadalFile In membersDecadalFiles
            If UCase(aDecadalFile.Filename) = UCase(Filename) Then
                retFile = aDecadalFile
                Exit For
            End If
        Next
        If retFile Is Nothing Then 'create new
            retFile = New decadalFile
            membersDecadalFiles.Add(retFile, Filename)
            retFile.Filename = Filename
        End If

        Return retFile
    End Function

    Public Sub disableNext_close_UnUsed_decadalfiles()
        disable_close_UnUsed_decadalfiles = True
    End Sub
    ''' <summary>
    ''' Marks every decadal file unused and lets findUsedDendroCollections mark the ones in use.
    ''' Each file still unmarked is then removed by its file-name key. After
    ''' disableNext_close_UnUsed_decadalfiles, the next call is skipped once.
    ''' </summary>
    Public Sub close_UnUsed_decadalfiles()
        'closes all loaded but unused decadal files
        If disable_close_UnUsed_decadalfiles Then
            disable_close_UnUsed_decadalfiles = False
            Exit Sub
        End If
        Dim aDecadalFile As decadalFile = Nothing
        For Each aDecadalFile In membersDecadalFiles
            aDecadalFile.isUsed = False
        Next

        mdiDendro.findUsedDendroCollections()

        For Each aDecadalFile In membersDecadalFiles
            If Not aDecadalFile.isUsed Then
                membersDecadalFiles.Remove(aDecadalFile.Filename)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mean sensitivity: the average of |a−b|/|a+b| over neighbouring pairs, doubled. Example: for
    ''' values 1 and 3, |−2|/4 = 0.5, times 2/1 gives 1.0. With fewer than two values, Nothing is
    ''' returned, which is 0 for Single.
    ''' </summary>
    Public Function sensitivity(ByVal arr() As Single, ByVal ixStart As Int32, ByVal ixEnd As Int32) As Single
        If ixEnd - ixStart < 1 Then Return Nothing
        sensitivity = 0
        For i As Int32 = ixStart To ixEnd - 1
            sensitivity = sensitivity + System.Math.Abs(arr(i) - arr(i + 1)) / System.Math.Abs(arr(i) + arr(i + 1))
        Next i
        sensitivity = 2 * sensitivity / (ixEnd - ixStart)
    End Function

    ''' <summary>
    ''' Mean of the positive entries in ixstart..ixend. stdDev is the root of the mean squared
    ''' distance from that mean over the non-negative entries. Example: for 2 and 4 the mean is 3
    ''' and stdDev is 1. A range of one entry returns Nothing (0) and leaves stdDev alone.
    ''' </summary>
    Public Function meanValue(ByVal arr() As Single, ByVal ixstart As Int32, ByVal ixend As Int32, ByRef stdDev As Double) As Double
        Dim res As Double = 0, dData As Double
        Dim count As Int32 = 0, sumDev As Double = 0
        If ixend - ixstart < 1 Then Return Nothing
        For i As Int32 = ixstart To ixend
            If arr(i) > 0 Then res = res + arr(i) : count = count + 1
        Next i
        res = res / count
        count = 0
        For i As Int32 = ixstart To ixend
            If arr(i) >= 0 Then dData = arr(i) - res : sumDev = sumDev + dData * dData : count = count + 1
        Next i
        sumDev = sumDev / count
        stdDev = System.Math.Sqrt(sumDev)
        Return res

    End Function

    ''' <summary>
    ''' Overload for callers that need only the yes/no answer.
    ''' </summary>
    Public Function looksastagged(ByVal txt As String) As Boolean
        Dim key As String = ""
        Dim keyValue As String = ""
        Return looksastagged(txt, key, keyValue)
    End Function

    ''' <summary>
    ''' Decides whether text is a 'key=value' tag and splits it. The '=' must come after position 1
    ''' with no space beside it, and the key must hold no space; a value containing '=' is allowed
    ''' only when the key occurs as a substring of encodedKeysParameter. Example: 'SiteId=ABC' gives
    ''' key 'SiteId' and value 'ABC', while 'a = b' is refused. On False, key is '' and keyValue is
    ''' the untrimmed text.
    ''' </summary>
    Public Function looksastagged(ByVal txt As String, ByRef key As String, ByRef keyValue As String) As Boolean
        key = ""
        keyValue = txt
        txt = Trim(txt)

        On Error GoTo KeyLessTagCheck

        Dim ix As Int32 = InStr(txt, "=")
        ' Without a usable '=', only the keyless form of the pith-distance tag followed by a
        ' number is accepted, case-insensitively, giving key 'DISTANCETOPITH'.
        If ix <= 1 Then 'keyless tag or error
            Dim kword1 As String = "", kword2 As String = ""
            Dim si As Integer = 1
            kword1 = getword(txt, si)
            kword2 = getword(txt, si)
            If UCase(kword1) = distanceToPithTagUCase And isIntOrFloat(kword2) Then
                key = "DISTANCETOPITH"
                keyValue = kword2
                Return True
            End If
            Return False

        End If
        Dim w As Int32
        If Mid(txt, ix - 1, 1) = " " Or Mid(txt, ix + 1, 1) = " " Then Return False
        w = 1
        ' Equal sign not in central location
        Dim temp_key As String = scanto(txt, w, "="c) ' Position w now at =, including = to retrieve at end of main if part

        If InStr(temp_key, " ") > 0 Then Return False ' Space in tag-key value

        Dim temp_tagvalue As String = Mid(txt, w + 1)

        'Any more equal signs on the right of a key-value pair must be part of the value!
        If (InStr(temp_tagvalue, "=") > 0) AndAlso InStr(UCase(encodedKeysParameter), UCase(temp_key), CompareMethod.Text) = 0 Then Return False
        key = temp_key
        keyValue = temp_tagvalue
        Return True

KeyLessTagCheck:
        Return False
    End Function
    ''' <summary>
    ''' Turns every '=' into '::' while the text still looks like a tag, so 'Site=A' becomes
    ''' 'Site::A'; text that is not a tag is returned unchanged.
    ''' </summary>
    Public Function untag(ByVal txt As String) As String
        untag = txt
        While looksastagged(untag)
            Dim ix = InStr(txt, "=")
            If ix > 0 Then untag = Replace(untag, "=", "::") Else Exit While
        End While
    End Function
    ''' <summary>
    ''' Asks for a temporary name at the given screen position. A non-empty answer is passed through
    ''' CleanInput, and Cancel gives ''.
    ''' </summary>
    Public Function getAlternativeName(ByVal proposed As String, ByVal leftPos As Integer, ByVal topPos As Integer) As String
        Dim tempText As String = InputBox("Temporary name:", "Select a temporary collection name:", proposed, leftPos, topPos)
        If tempText <> "" Then tempText = CleanInput(tempText)
        Return tempText
    End Function
    ''' <summary>
    ''' Trims, then replaces each character that is not a letter, digit, '_', '-' or '+' with '_',
    ''' keeping the length; 'my site!' becomes 'my_site_'.
    ''' </summary>
    Public Function CleanInput(ByVal strIn As String) As String
        Dim c As String
        Dim i As Int32

        'Include only alphanumeric characters in the name
        'Substitute a few special characters
        strIn = Trim(strIn)
        For i = 0 To strIn.Length - 1
            c = Mid(strIn, i + 1, 1)
            If Not (Char.IsLetterOrDigit(strIn, i) Or c = "_" Or c = "-" Or c = "+") Then Mid(strIn, i + 1, 1) = "_"
        Next i
        Return strIn
    End Function

    ''' <summary>
    ''' Returns the stored Heidelberg key list, or knownProperties when none is stored, always
    ''' ending up with the 'Comment#' key.
    ''' </summary>
    Public Function encodedKeysParameter() As String
        encodedKeysParameter = parameters.getParameter(parameters.pNameT.eHEIDELBERGKEYS)
        ' Keys must be in CAPS
        If encodedKeysParameter = "" Then encodedKeysParameter = knownProperties
        encodedKeysParameter = mayAppendEncodedCommentKey(encodedKeysParameter)
    End Function
    ''' <summary>
    ''' Appends 'Comment#' unless it is already present, in any letter case.
    ''' </summary>
    Public Function mayAppendEncodedCommentKey(ByVal encodedKeys As String) As String
        If InStr(UCase(encodedKeys), "COMMENT#") = 0 Then encodedKeys &= "Comment#"
        Return encodedKeys
    End Function
    Public Function encodedKeysDefault() As String
        Return mayAppendEncodedCommentKey(knownProperties)
    End Function
    ''' <summary>
    ''' Places multi-line text blocks side by side: row j of the result joins line j of each block,
    ''' padded by frontFill to that block's width, and blocks with fewer lines contribute padding
    ''' only. Returns '' when either array is missing or empty.
    ''' </summary>
    Public Function text_BlocksToLinesx( _
                        ByVal textBlock() As String, _
                        ByVal blockWidth() As Int32 _
                        ) As String
        If textBlock Is Nothing Or blockWidth Is Nothing OrElse _
                textBlock.Length = 0 Or blockWidth.Length = 0 Then Return ""
        Dim lines() As String
        Dim text As String = ""
        Dim i As Int32 = 0
        Dim j As Int32 = 0
        Dim maxLines As Int32 = -1
        For i = 0 To textBlock.Length - 1
            If Not (textBlock(i) Is Nothing) Then
                ' maxLines ends as the highest row index over all blocks and sizes the 2-D table.
                maxLines = Math.Max(maxLines, getRowsFromMultiRowString(textBlock(i)).Length - 1)
            End If
        Next i
        Dim blocks(textBlock.Length - 1, maxLines) As String
        For i = 0 To textBlock.Length - 1
            lines = getRowsFromMultiRowString(textBlock(i))
            If Not (lines Is Nothing) Then
                For j = 0 To lines.Length - 1
                    blocks(i, j) = lines(j)
                Next j
            End If
        Next i
        For j = 0 To maxLines
            If text <> "" Then text &= vbCrLf
            For i = 0 To textBlock.Length - 1
                text &= frontFill(blocks(i, j), blockWidth(i), " "c)
            Next i
        Next j
        Return text
    End Function

    ''' <summary>
    ''' Lists the cores in a chronology file. Each line accepted by crnDataFromLine gives a tag from
    ''' columns 83–85. A new entry, 'file-tag', or just the file name for a blank tag, starts at the
    ''' first data line and at each change of tag. An open failure or an error gives an empty array.
    ''' </summary>
    Public Function get_crn_or_rwlCrns_tags(ByVal openFilename As String) As String()
        'Reads a tkn-file with multiple crn-cores and returns the coreIDs
        'as an array of crn-tags
        On Error GoTo ErrorExit
        Dim prevTag As String = ""
        Dim nextTag As String
        Dim ix As Int32 = -1 ' Array base
        Dim sQIN As sqinFile = Nothing
        Dim inLine As String

        ' Zero-length array, so a file without data lines gives an empty result.
        Dim crnObjects(-1) As String

        Dim path_ As String = ""
        Dim file_ As String = ""
        Dim extens As String = ""
        takeFileNameIntoPieces(openFilename, path_, file_, extens)

        Dim readData(10) As Int32, ringdata(10) As Int32
        Dim lastrec As Boolean
        Dim fYear As Integer
        Dim siteId As String, n As Int32, ix2 As Int32 = 0
        siteId = ""
        sQIN = New sqinFile()

        If Not sQIN.fopen(openFilename, True) Then
            MsgBox("Could not open " & openFilename)
        Else
            ix = -1 : prevTag = ""
            While Not sQIN.eofSQ
                inLine = sQIN.readLine
                If crnDataFromLine(inLine, siteId, fYear, n, readData, ringdata, lastrec) Then
                    nextTag = Mid(inLine, 83, 3)
                    If ix2 = 0 OrElse nextTag <> prevTag Then
                        prevTag = nextTag : ix += 1
                        ReDim Preserve crnObjects(ix)
                        crnObjects(ix) = file_ & CType(IIf(Trim(prevTag) = "", "", "-" & prevTag), String)
                        ix2 += 1
                    End If
                End If

            End While
            Return crnObjects

        End If
' Reached by errors and by an open failure; both return an empty array.
ErrorExit: 'Normal exit works also...
        Dim obj(-1) As String
        Return obj
    End Function
    ''' <summary>
    ''' Parses one fixed-column chronology line: site id in columns 1–6, year in 7–10, then up to 10
    ''' records of a 4-wide value and a 3-wide count starting at column 11, 7 columns apart. Values
    ''' go into ringdata and densityData from index 1; -999 becomes 0, and 9990 ends the series with
    ''' lastRecord set. Returns True, with siteId and years, only at the last record or when columns
    ''' from 89 on are blank.
    ''' </summary>
    Public Function crnDataFromLine(ByRef s As String, ByRef siteId As String, ByRef fYear As Int32, ByRef years As Int32, _
                                    ByRef ringdata() As Int32, ByRef densityData() As Int32, ByRef lastRecord As Boolean) As Boolean

        On Error GoTo ErrorExit

        lastRecord = False
        years = 0
        If Trim(s) = "" Then Exit Function
        ' Empty lines and lines starting with a space hold no record.
        If Mid(s, 1, 1) = " " Then Exit Function

        Dim shortSiteId As Boolean = False '6-character ending siteId is "normal" for a proper crn-file
        Dim i As Int32, j As Int32
        Dim data_String As String


        data_String = Trim(Mid(s, 7, 4)) '
        ' A 4-character year with a '-' in column 6 is read as a negative 5-character year, and
        ' the site id shrinks to 5 characters.
        If Len(data_String) = 4 And Mid(data_String, 1, 1) <> "-" Then
            If Mid(s, 6, 1) = "-" Then
                data_String = Mid(s, 6, 5)
                shortSiteId = True
            End If
        End If
        Dim yearDigits As String = data_String
        If Mid(yearDigits, 1, 1) = "-" Then yearDigits = Mid(yearDigits, 2)
        If Not isDigits(yearDigits) Then Exit Function 'Year must always be present
        fYear = CInt(CDbl(data_String))

        Dim k As Integer = 11
        i = 0 'provides the era value - number of rec in this line
        Dim datak As Int32
        Dim rdens_str As String
        'It should be an integer value from firstk on so we can stop to convert to
        'integer when the computational overhead goes down...
        For j = 0 To 9 'there are maximum 10 records in each row
            data_String = Trim(Mid(s, k, 4))
            rdens_str = Trim$(Mid(s, k + 4, 3))
            k += 3 + 4
            ' An empty value after the first record ends the line.
            If data_String = "" And j > 0 Then Exit For
            'Hantera "WJ files"
            If i = 0 And data_String = "9990" Then
                'This should really not happen
            Else
                ' A value that is not an integer rejects the whole line.
                If Not isInteger(data_String, datak) Then Exit Function
                i += 1
                ringdata(i) = CInt(IIf(data_String = "-999", 0, data_String))
                If isDigits(rdens_str) Then densityData(i) = CInt(rdens_str)
                If data_String = "9990" Then lastRecord = True : Exit For
                If data_String <> "-999" Then
                    If Not isDigits(data_String) Then Exit Function
                End If
            End If
        Next j

        'assumes siteId to be correct, decodes whether the last file record is read
        k = 89
        ' Column 89 is the first after the data and tag fields; anything there but whitespace
        ' rejects the line unless the end marker was read.
        If lastRecord Or isWhiteSpace(Mid(s, k)) Then
            crnDataFromLine = True
            If shortSiteId Then siteId = Trim(Mid(s, 1, 5)) Else siteId = Trim(Mid(s, 1, 6)) 'siteId
            years = i

        Else
            'DO NOTHING - WRONG FORMAT!
        End If
ErrorExit:
    End Function

    ''' <summary>
    ''' Reports an error caught by an error handler, with Err's description, in the error reports
    ''' window.
    ''' </summary>
    Public Sub WriteErr(ByVal msg As String, ByVal source As String)
        mdiDendro.publishErrorReport(source & ": " & msg & Err.Description)
    End Sub
End Module
