''' <summary>
''' Reads an IT8 calibration-card data file and converts each patch's XYZ values to 0–255 sRGB
''' values, using a D50 or D65 matrix chosen by p_CI_CalibrationTargetCardIsD50, then stores each
''' patch through saveTargetDataColor by row and column. openIT8File drives the parse: it tracks
''' header keywords, locates the XYZ columns through findXYZ_cols, and sends each data line through
''' saveIT8ColorLine, which calls XYZ_To_RGB and getRowColIx. While it reads, a copy of the file
''' with RGB columns appended is written beside it. Patch ids map to rows 0–11 (letters A–L) and row
''' 12 (the GS gray strip). Separate routines let the user mark the patch areas on the loaded image
''' and write per-channel calibration points to a file.
''' </summary>
Class IT8TargetReader
    ''' <summary>
    ''' Row index of the GS gray-scale strip; letter rows must lie below it, so A–L map to 0–11.
    ''' </summary>
    Private maxRowIx As Integer = 12
    ''' <summary>
    ''' Upper bound for column numbers: GS columns may reach it (0–23), but letter-row columns must
    ''' stay below it (0–22).
    ''' </summary>
    Private maxColIx As Integer = 23
    Private rows As Integer = 12
    Private columns As Integer = 22

    ''' <summary>
    ''' Count of whitespace-separated fields per data line, read from NUMBER_OF_FIELDS;
    ''' saveIT8ColorLine splits exactly this many words, so columns beyond it cannot be read.
    ''' </summary>
    Private number_of_fields As Integer = 4 'if less than 4 there is no RGB data there!
    ''' <summary>
    ''' 1-based positions of the XYZ_X, XYZ_Y and XYZ_Z columns, counting SAMPLE_ID as 1; set by
    ''' findXYZ_cols and read by saveIT8ColorLine, with 0 meaning not found.
    ''' </summary>
    Private FieldNumX As Integer = 0
    Private FieldNumY As Integer = 0
    Private FieldNumZ As Integer = 0

    ''' <summary>
    ''' Holds a 3x3 conversion matrix indexed (row, column); ReDim m(2, 2) gives indices 0..2 in
    ''' both dimensions.
    ''' </summary>
    Public Class CCmatrix
        Public m(,) As Double '3x3 matrix
        Public Sub New()
            ReDim m(2, 2)
        End Sub
    End Class
    ''' <summary>
    ''' Both stay Nothing until setupConversionMatrixes runs; XYZ_To_RGB builds them on first use.
    ''' </summary>
    Public D65TosRGB As CCmatrix 'matrix(3, 3) multiplied with XYZ, with RGB result
    Public D50TosRGB As CCmatrix 'matrix(3, 3) multiplied with XYZ, with RGB result

    ''' <summary>
    ''' Turns a patch id into grid indices: GS plus digits gives row 12 and that column (up to 23),
    ''' and a letter plus one or two digits gives row letter-minus-A and that column (below 23). For
    ''' example C7 gives row 2, col 7, and GS15 gives row 12, col 15. row may already be overwritten
    ''' when False is returned, so callers use the outputs only on True; a runtime error also yields
    ''' False.
    ''' </summary>
    Private Function getRowColIx(ByVal rowId As String, ByRef row As Integer, ByRef col As Integer) As Boolean
        On Error GoTo err_
        Dim retVal As Boolean = False
        Dim n As String = ""
        Dim a As String
        If rowId.Length >= 2 Then
            If Mid(rowId, 1, 2) = "GS" Then
                n = Mid(rowId, 3)
                If isDigits(n) Then
                    row = maxRowIx
                    col = CInt(n)
                    If col <= maxColIx Then
                        retVal = True
                    End If
                End If
            Else
                'letter()=1 => 0, etc. row=ascs-64-1=ascs-65!!
                a = Mid(rowId, 1, 1)
                ' Asc of A is 65, so A becomes 0 and L becomes 11; characters below A give a
                ' negative row, which is rejected next.
                row = Asc(a) - 65
                If row >= 0 And row < maxRowIx Then
                    n = Mid(rowId, 2)
                    ' At most two digits are allowed, so three-digit numbers are rejected before
                    ' CInt.
                    If n.Length < 3 And isDigits(n) Then
                        If CInt(n) < maxColIx Then
                            col = CInt(n)
                            retVal = True
                        End If
                    End If
                End If
            End If
        End If
err_:
        Return retVal
    End Function

    ''' <summary>
    ''' Inverse of the row part of getRowColIx: 0–11 become A–L and 12 becomes GS, used to label
    ''' lines in the calibration points file.
    ''' </summary>
    Private Function RowName(ByVal row As Integer) As String
        If row >= 0 And row <= 11 Then
            Return Chr(65 + row)
        ElseIf row = 12 Then
            Return "GS"
        Else
            Return "??"
        End If
    End Function
    Private Function colName(ByVal col As Integer) As String
        If col >= 0 And col <= 23 Then
            Return col.ToString
        Else
            Return "??"
        End If
    End Function

    ''' <summary>
    ''' XYZ_To_RGB calls this lazily when D50TosRGB is Nothing, so both matrices must be set here
    ''' together for that single check to cover D65TosRGB too.
    ''' </summary>
    Public Sub setupConversionMatrixes()
        D65TosRGB = New CCmatrix
        D50TosRGB = New CCmatrix
        With D65TosRGB
            .m(0, 0) = 3.2406
            .m(0, 1) = -1.5372
            .m(0, 2) = -0.4986
            .m(1, 0) = -0.9689
            .m(1, 1) = 1.8758
            .m(1, 2) = 0.0415
            .m(2, 0) = 0.0557
            .m(2, 1) = -0.204
            .m(2, 2) = 1.057
        End With

        With D50TosRGB
            .m(0, 0) = 3.1338561
            .m(0, 1) = -1.6168667
            .m(0, 2) = -0.4906146
            .m(1, 0) = -0.9787684
            .m(1, 1) = 1.9161415
            .m(1, 2) = 0.033454
            .m(2, 0) = 0.0719453
            .m(2, 1) = -0.2289914
            .m(2, 2) = 1.4052427
        End With

    End Sub
    ''' <summary>
    ''' Converts XYZ on a 0–100 scale to RGB on 0–255 in four steps: divide by 100, multiply by the
    ''' D50 or D65 matrix, apply the sRGB transfer curve, then scale by 255. Negative results are
    ''' clamped to 0, but values above 255 are left as they are. Returns True unless a runtime error
    ''' occurs.
    ''' </summary>
    Public Function XYZ_To_RGB(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByRef R As Double, ByRef G As Double, ByRef B As Double) As Boolean
        Dim retVal As Boolean = False
        Dim mx As CCmatrix
        On Error GoTo err_
        Dim var_X As Double
        Dim var_Y As Double
        Dim var_Z As Double
        If D50TosRGB Is Nothing Then setupConversionMatrixes()
        ' The flag is read on every call, so changing it between calls switches the matrix.
        If p_CI_CalibrationTargetCardIsD50 Then
            mx = D50TosRGB
        Else
            mx = D65TosRGB
        End If

        var_X = X / 100.0
        var_Y = Y / 100.0
        var_Z = Z / 100.0

        With mx
            R = var_X * .m(0, 0) + var_Y * .m(0, 1) + var_Z * .m(0, 2)
            G = var_X * .m(1, 0) + var_Y * .m(1, 1) + var_Z * .m(1, 2)
            B = var_X * .m(2, 0) + var_Y * .m(2, 1) + var_Z * .m(2, 2)
        End With
        ' sRGB companding: linear values up to 0.0031308 are scaled by 12.92, and larger ones use
        ' 1.055·v^(1/2.4) − 0.055. For example, linear 1.0 gives 1.0 (255 after scaling), and
        ' linear 0.002 gives 0.02584 (about 6.59 after scaling).
        If R > 0.0031308 Then
            R = 1.055 * (R ^ (1.0# / 2.4)) - 0.055
        Else
            R = 12.92 * R
        End If
        If G > 0.0031308 Then
            G = 1.055 * (G ^ (1.0# / 2.4)) - 0.055
        Else
            G = 12.92 * G
        End If
        If B > 0.0031308 Then
            B = 1.055 * (B ^ (1.0# / 2.4)) - 0.055
        Else
            B = 12.92 * B
        End If

        ' Clamping happens after scaling, so colors whose matrix result was negative end as 0.
        R = R * 255.0
        If R < 0.0 Then R = 0.0
        G = G * 255.0
        If G < 0.0 Then G = 0.0
        B = B * 255.0
        If B < 0.0 Then B = 0.0
        retVal = True
err_:
        Return retVal
    End Function

    ''' <summary>
    ''' Scans an upper-cased SAMPLE_ID line for the first XYZ_X, XYZ_Y and XYZ_Z words and records
    ''' their field positions. ix starts at 1 for the SAMPLE_ID word read before the loop and rises
    ''' only on non-empty words, so SAMPLE_ID XYZ_X XYZ_Y XYZ_Z gives positions 2, 3 and 4. Returns
    ''' True as soon as all three are found; if the line ends first, the function falls through and
    ''' returns False.
    ''' </summary>
    Private Function findXYZ_cols(ByVal sampleIdLine As String) As Boolean
        Dim ix As Integer
        Dim fld As String = ""
        Dim pos As Integer = 1
        Dim n As Integer = 0
        FieldNumX = 0
        FieldNumY = 0
        FieldNumZ = 0

        fld = getword(sampleIdLine, pos)
        ix = 1
        While pos < sampleIdLine.Length
            fld = getword(sampleIdLine, pos)
            If fld <> "" Then
                ix = ix + 1
            End If
            If fld = "XYZ_X" And FieldNumX = 0 Then
                FieldNumX = ix
                n = n + 1
            ElseIf fld = "XYZ_Y" And FieldNumY = 0 Then
                FieldNumY = ix
                n = n + 1
            ElseIf fld = "XYZ_Z" And FieldNumZ = 0 Then
                FieldNumZ = ix
                n = n + 1
            End If
            ' n counts distinct names only, since each branch fires only while its position is
            ' still 0.
            If n = 3 Then Return True
        End While
    End Function
    ''' <summary>
    ''' Walks the IT8 file once, copying every line (right-trimmed) to a temporary output and
    ''' appending RGB columns to the SAMPLE_ID line and to each data line. Parsing uses an
    ''' upper-cased copy and a small state machine: header keywords until BEGIN_DATA, the format
    ''' block between BEGIN_DATA_FORMAT and END_DATA_FORMAT, then data lines until END_DATA. Later
    ''' lines are copied unchanged. On any failure both files are closed and msg names the last line
    ''' number read.
    ''' </summary>
    Public Function openIT8File(ByVal fileName As String, ByRef rgbFileName As String, ByRef msg As String) As Boolean
        Dim retVal As Boolean = False
        On Error GoTo err_
        Dim colCnt As Integer
        Dim fileNo As Integer
        Dim tmpRgbFileNo As Integer
        Dim aLine As String
        Dim tryIx As Integer
        Dim maxLen As Integer
        Dim rgbValues As String
        Dim aWord As String
        Dim s As String
        Dim lineTrue As String
        Dim sampleIdSection As Boolean = True
        Dim beginDataFormat As Boolean = False
        Dim beginData As Boolean = False
        rgbFileName = ""
        msg = ""
        tryIx = 0
        rgbValues = ""

        If Not lookfile(fileName) Then
            msg = fileName & " does not exist!"
            Return False
        End If

        ' -1 marks that no output file is open; output is skipped when the input name cannot be
        ' split into pieces.
        tmpRgbFileNo = -1
        Dim drive As String = ""
        Dim dir As String = ""
        Dim name As String = ""
        If takeFileNameIntoPieces(fileName, drive, dir, name) Then
            ' The output name depends only on the folder and the illuminant, e.g.
            ' _WithRGBFromD50.tmp, not on the input's own name, so a later run in the same folder
            ' overwrites it.
            rgbFileName = drive & dir & "_WithRGB"
            If p_CI_CalibrationTargetCardIsD50 Then
                rgbFileName = rgbFileName & "FromD50"
            Else
                rgbFileName = rgbFileName & "FromD65"
            End If
            rgbFileName = rgbFileName & ".tmp"
            tmpRgbFileNo = FreeFile()
            FileOpen(tmpRgbFileNo, rgbFileName, OpenMode.Output)
        End If

        fileNo = FreeFile()
        maxLen = 0
        FileOpen(fileNo, fileName, OpenMode.Input)

        While Not EOF(fileNo)
            tryIx = tryIx + 1
            aLine = LineInput(fileNo)
            lineTrue = RTrim(aLine)
            ' maxLen is the longest line seen so far, not over the whole file, so padding aligns
            ' only with earlier lines.
            maxLen = Math.Max(maxLen, lineTrue.Length)
            If tryIx = 1 Then
                ' Only the output copy gets this remark; parsing below uses aLine, which lacks it.
                lineTrue = lineTrue & "   'RGB values added by CooRecorder supposing XYZ is in " & IIf(p_CI_CalibrationTargetCardIsD50, "D50", "D65").ToString & " see http://www.colormath.example/index.html?Eqn_RGB_XYZ_Matrix.html and http://www.w3.org/Graphics/Color/srgb"
            End If
            ' Keywords are matched in upper case, so mixed-case files are accepted, while lineTrue
            ' keeps the original case for the output.
            aLine = UCase(aLine)
            colCnt = 1
            aWord = getword(aLine, colCnt)
            ' s is the rest of the line after the first word and serves as the NUMBER_OF_FIELDS
            ' value.
            s = Trim(Mid(aLine, colCnt))
            If sampleIdSection Then
                If beginDataFormat Then
                    If aWord = "END_DATA_FORMAT" Then
                        beginDataFormat = False
                    ElseIf aWord = "SAMPLE_ID" Then
                        ' Without all three XYZ columns no data line can be converted, so parsing
                        ' stops here.
                        If Not findXYZ_cols(aLine) Then GoTo err_
                        'insert new RGB col names:
                        lineTrue = trailFill(lineTrue, maxLen, " "c)
                        lineTrue = lineTrue & Space(10) & "RGB_R" & frontFill("RGB_G", 8, " "c) & frontFill("RGB_B", 8, " "c)
                    End If
                ElseIf aWord = "NUMBER_OF_FIELDS" Then
                    ' The value must be digits only, because the count sizes the field array in
                    ' saveIT8ColorLine.
                    If Not isDigits(s) Then GoTo err_
                    number_of_fields = CInt(s)
                ElseIf aWord = "BEGIN_DATA_FORMAT" Then
                    beginDataFormat = True
                ElseIf aWord = "BEGIN_DATA" Then
                    ' Once this is cleared, header keywords are no longer checked for the rest of
                    ' the file.
                    sampleIdSection = False
                    beginData = True
                End If
            ElseIf beginData Then
                If aWord = "END_DATA" Then
                    beginData = False
                Else
                    ' A data line whose id getRowColIx rejects also fails here and ends the whole
                    ' read.
                    If Not saveIT8ColorLine(aLine, rgbValues) Then GoTo err_
                    lineTrue = trailFill(lineTrue, maxLen, " "c) & rgbValues
                End If
            End If
            If tmpRgbFileNo > -1 Then PrintLine(tmpRgbFileNo, lineTrue)
        End While
        FileClose(fileNo)
        If tmpRgbFileNo > -1 Then FileClose(tmpRgbFileNo)
        retVal = True
err_:
        ' Reached both by GoTo and by falling through after success; retVal tells the two apart.
        If Not retVal And msg = "" Then
            FileClose(fileNo)
            If tmpRgbFileNo > -1 Then FileClose(tmpRgbFileNo)
            msg = "Unexpected data on line " & tryIx.ToString
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Splits the first number_of_fields words of a data line into fld(1..n), leaving slot 0
    ''' unused, and takes fld(1) as the patch id and the XYZ words from the recorded positions. If
    ''' all three XYZ words are numeric they are converted to RGB; otherwise R, G and B stay 0 and
    ''' are still stored. The color goes to saveTargetDataColor only when the id maps to a grid
    ''' cell, and rgbValues then gets the three values padded by frontFill to widths 15, 8 and 8.
    ''' </summary>
    Private Function saveIT8ColorLine(ByVal dLine As String, ByRef rgbValues As String) As Boolean
        Dim retVal As Boolean = False
        On Error GoTo err_
        Dim X As Double
        Dim Y As Double
        Dim Z As Double
        Dim R As Double
        Dim G As Double
        Dim B As Double
        Dim tg As String
        Dim ix As Integer = 1
        Dim outCol As Integer
        Dim outRow As Integer
        tg = ""
        outRow = 0
        outCol = 0
        Dim fld(number_of_fields) As String
        For tryIx As Integer = 1 To number_of_fields
            fld(tryIx) = getword(dLine, ix)
        Next
        tg = fld(1)
        Dim xStr As String
        Dim yStr As String
        Dim zStr As String
        ' A recorded position above number_of_fields is outside fld and raises an error, which
        ' makes the function return False.
        xStr = fld(FieldNumX)
        yStr = fld(FieldNumY)
        zStr = fld(FieldNumZ)
        If isIntOrFloat(xStr) And isIntOrFloat(yStr) And isIntOrFloat(zStr) Then
            X = Val(xStr)
            Y = Val(yStr)
            Z = Val(zStr)
            If Not XYZ_To_RGB(X, Y, Z, R, G, B) Then GoTo err_
        End If
        ' rgbValues keeps its previous content when this fails, but the caller stops on False.
        If getRowColIx(tg, outRow, outCol) Then
            saveTargetDataColor(outRow, outCol, R, G, B)
            retVal = True
            rgbValues = frontFill(CRound(R, 2), 15, " "c) & frontFill(CRound(G, 2), 8, " "c) & frontFill(CRound(B, 2), 8, " "c)
        End If
err_:
        Return retVal
    End Function
    ''' <summary>
    ''' Shows an open dialog filtered to .it8 and .txt files; findAndReadTargetData treats an empty
    ''' result as no file chosen.
    ''' </summary>
    Public Function getIT8FilenameForOpen() As String
        Dim filt As String
        filt = "IT8 data files (*.it8, *.txt) | *.it8;*.txt"
        getIT8FilenameForOpen = getOneFilenameForOpen("*.txt", filt, 2, "Look for and read IT8 calibration card DATA file (enclosed with your IT8 card)")
    End Function

    ''' <summary>
    ''' Returns True only when the file was converted and the user confirms the result with OK. A
    ''' cancelled dialog, a missing file, a parse error or Cancel on the confirmation all give
    ''' False.
    ''' </summary>
    Public Function findAndReadTargetData() As Boolean
        Dim retVal As Boolean
        Dim fileName As String
        Dim msg As String = ""
        Dim newFileName As String = ""
        Dim retm As MsgBoxResult = MsgBoxResult.Cancel
        fileName = getIT8FilenameForOpen()
        If fileName <> "" Then
            If lookfile(fileName) Then
                If openIT8File(fileName, newFileName, msg) Then
                    retm = MsgBox("ok" & vbCrLf & "RGB-data in " & newFileName, MsgBoxStyle.OkCancel)
                    If retm = MsgBoxResult.Ok Then
                        Return True
                    End If
                Else
                    MsgBox("Error: " & msg)
                End If
            End If
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Builds sample rectangles from points the user marked on the image, shows them, and after
    ''' confirmation reads the image data from them. With colorAndGray, four points are needed and
    ''' the second pair defines the GS strip (row 12, columns 0–23); otherwise two points define the
    ''' given row and column range. The rectangle display is switched off at the end on both normal
    ''' and error exit.
    ''' </summary>
    Public Function setupSpotRectanglesForTargetImage(ByVal colorAndGray As Boolean, ByVal startRowIx As Integer, ByVal endRowIx As Integer, ByVal startColIx As Integer, ByVal endColIx As Integer) As Boolean
        On Error GoTo err_

        'part 1
        Dim row As Integer
        Dim Z As Boolean
        Dim colPoints() As mPoint
        Dim n As Integer
        Dim pointIx As Integer
        If frmMain.specialModeCancel(True) Then Return False
        If Not p_CI_MeasurementsEnable Then
            MsgBox("CI measurements not enabled!")
            Return False
        End If
        If Not imageLoaded Then
            MsgBox("No image loaded!")
            Return False
        End If

        If Not giveMePoints() Then
            MsgBox("There should be exactly 4 points: one at the topleft corner and one at the bottomright corner" & vbCrLf & "of the color patches area and of the gray scale area (and in that order)!")
            Return False
        End If
        n = 0
        pointIx = 0
        Z = False
        ReDim colPoints(3)
        ' Collects at most four points in the order nextPoint yields them; the loop stops when
        ' nextPoint returns False or leaves Z False.
        Do While nextPoint(pointIx, Z) AndAlso Z And n < 4
            n += 1
            colPoints(n - 1) = DataBox.p(pointIx)
        Loop
        If colorAndGray Then
            If n < 4 Then
                MsgBox("There should be exactly 4 points: one at the topleft corner and one at the bottomright corner" & vbCrLf & "of the color patches area and of the gray scale area (and in that order)!")
                Return False
            End If
        ElseIf n <> 2 Then
            MsgBox("There should be two points: one at the topleft corner and one at the bottomright corner" & vbCrLf & "of a section of the color patches area.")
            Return False
        End If
        'now sort them on +y
        Dim keepSorting As Boolean = False
        Dim pSwitch As mPoint
        Do
            keepSorting = False
            For row = 0 To n - 2
                If colPoints(row).y > colPoints(row + 1).y Then
                    pSwitch = colPoints(row)
                    colPoints(row) = colPoints(row + 1)
                    colPoints(row + 1) = pSwitch
                    keepSorting = True
                End If
            Next
        Loop While keepSorting

        setupSpotRectanglesForTargetImage = False
        'END PART 1

        If setupSpotRectanglesForTargetArea(colPoints(0), colPoints(1), startRowIx, endRowIx, startColIx, endColIx) Then
            If colorAndGray Then
                'gray scale
                setupSpotRectanglesForTargetImage = setupSpotRectanglesForTargetArea(colPoints(2), colPoints(3), 12, 12, 0, 23)
            Else
                setupSpotRectanglesForTargetImage = True
            End If
        End If
        enableDisplayOfColorSpotPointRectangles = True
        frmMain.panPict.Invalidate()

        'PART 2: read data
        If MsgBoxResult.Ok = MsgBox("Ok to continue?", MsgBoxStyle.OkCancel) Then
            ' The data pickup result replaces the rectangle setup result whenever the user answers
            ' OK.
            setupSpotRectanglesForTargetImage = pickupCIDataFromSpotRectangles()
        Else
            setupSpotRectanglesForTargetImage = False
        End If
err_:

        'END PART  2

        enableDisplayOfColorSpotPointRectangles = False
        frmMain.panPict.Invalidate()

    End Function

    ''' <summary>
    ''' Opens fileName for writing and writes the three #C header lines; fileNo is -1 when the name
    ''' is empty. Returns True only after the header is written; on error the file is closed and the
    ''' default False is returned.
    ''' </summary>
    Public Function OpenFileForCalibrationPointsOfTarget(ByVal fileName As String, ByRef fileNo As Integer) As Boolean
        On Error GoTo err_
        fileNo = -1
        If fileName <> "" Then
            fileNo = FreeFile()
            FileOpen(fileNo, fileName, OpenMode.Output)
            PrintLine(fileNo, "#C CooRecorder Color Calibration")
            PrintLine(fileNo, "#C CALIBRATIONPOINTS")
            PrintLine(fileNo, "#C COLORCORRECTION=YES")
            Return True
        End If
err_:
        If fileNo > -1 Then FileClose(fileNo)
    End Function
    Public Sub writeColor_NameToCalibrationPointsFile(ByVal colorName As String, ByVal fileNo As Integer)
        PrintLine(fileNo, "#C COLOR=" & colorName)
    End Sub
    ''' <summary>
    ''' Writes one line per patch in the given row and column range for channel colorIx (0–2; other
    ''' values write nothing). Each line holds the CIFromCardRGB value, the CardDataRGB value and a
    ''' # comment naming the patch, such as C7 for row 2, column 7, or GS5 for row 12, column 5.
    ''' </summary>
    Public Sub addCalibrationPoints_ColorData(ByVal fileNo As Integer, ByVal colorIx As Integer, ByVal rowStartIx As Integer, ByVal rowEndIx As Integer, ByVal colStartIx As Integer, ByVal colEndIx As Integer)

        On Error GoTo err_
        Dim labCol As Integer
        Dim labRow As Integer
        'verify colorIx
        If Not (colorIx >= 0 And colorIx <= 2) Then GoTo err_
        'save calibration points of target:
        For labRow = rowStartIx To rowEndIx
            For labCol = colStartIx To colEndIx
                PrintLine(fileNo, frontFill(CRound(CIFromCardRGB(labRow, labCol, colorIx), 2), 6, " "c) _
                          & "  " & frontFill(CRound(CardDataRGB(labRow, labCol, colorIx), 2), 10, " "c) _
                           & "   # " & RowName(labRow) & labCol.ToString)

            Next
        Next
err_:
    End Sub
    ''' <summary>
    ''' Asks for a target file, then for each of the three channels writes its #C COLOR= name, the
    ''' chosen patch range and, with colorAndGray, the full GS row 12, columns 0–23. If opening
    ''' fails, fileNo stays -1, the first write raises an error and the handler returns the default
    ''' False.
    ''' </summary>
    Public Function writeCalibrationPointsOfTarget_asRGB(ByVal colorAndGray As Boolean, ByVal startRowIx As Integer, ByVal endRowIx As Integer, ByVal startColIx As Integer, ByVal endColIx As Integer) As Boolean

        On Error GoTo err_
        Dim fileName As String
        Dim retm As MsgBoxResult = MsgBoxResult.Yes
        Dim fileNo As Integer = -1
        fileName = ""
        fileName = frmMain.getCalibrationPointsFilenameForSave(retm, "")
        If fileName = "" Or retm = MsgBoxResult.Cancel Then Return False
        OpenFileForCalibrationPointsOfTarget(fileName, fileNo)

        For ColorIx As Integer = 0 To 2
            writeColor_NameToCalibrationPointsFile(colorName(ColorIx), fileNo)
            addCalibrationPoints_ColorData(fileNo, ColorIx, startRowIx, endRowIx, startColIx, endColIx)
            If colorAndGray Then
                addCalibrationPoints_ColorData(fileNo, ColorIx, 12, 12, 0, 23)
            End If
        Next
        'close file
        FileClose(fileNo)
        Return True

err_:
    End Function
End Class
