Imports CooRecorder94TRIAL

Public Class ColourIntensityTests

    ' Each test starts with no coordinate file open (a test that failed half-way may have left one changed).
    Public Sub New()
        UserActions.CloseData()
    End Sub

    ' The CI collectors of CI1.CItxt (1: blue latewood, dark side 30 %; 2: blue earlywood, light side 100 %) and
    ' S1.pos on sample.png, whose light wood has blue 166 and whose dark ring borders have blue 26.
    Private Shared Function openMeasuredSampleWithCICollectors(ByVal main As frmMain, ParamArray more() As String) As String
        ' Returns the path of the copied S1.pos; its folder also holds the other listed copies,
        ' which is why the collector file is found beside it.
        Dim pos As String = ProgramHarness.SampleCopy("coorecorder", {"S1.pos", "sample.png", "CI1.CItxt"}.Concat(more).ToArray())
        ProgramHarness.MessagesDuring(Sub()
                                          ' The collectors are read before the .pos opens, so the
                                          ' sample comes up with both collectors already defined.
                                          CooRparameters.readCIParameters(IO.Path.Combine(IO.Path.GetDirectoryName(pos), "CI1.CItxt"))
                                          main.openPosFile(pos, False)
                                      End Sub)
        Return pos
    End Function

    Private Shared Function calibrationWindow() As frmColorCalibration
        ' The project's default instance of the calibration window, so the menu clicks and the
        ' Close in other methods all act on the same window until it is closed.
        Return CooRecorder94TRIAL.My.MyProject.Forms.frmColorCalibration
    End Function

    ' Calibration - Calibration POINTS - Empty, so the curves are gone and calibration is off again.
    Private Shared Sub emptyCalibration()
        ' Ends the calibration tests so that the curves do not carry over into the next test,
        ' since the constructor only closes the coordinate data.
        ProgramHarness.MessagesDuring(Sub()
                                          calibrationWindow().mnuEmptyCalibrationPoints.PerformClick()
                                          calibrationWindow().Close()
                                      End Sub)
    End Sub

    ' CI measurements are enabled in the settings, old collectors loaded from a file, their number changed and
    ' the collectors saved in a file again.
    <Fact>
    Public Sub CICollectorsAreLoadedChangedInNumberAndSaved()
        Dim main As frmMain = Program.Main()
        Dim ci As String = ProgramHarness.SampleCopy("coorecorder", "CI1.CItxt")
        Dim saved As String = IO.Path.Combine(IO.Path.GetDirectoryName(ci), "Saved.CItxt")
        ' Form handlers and file names are queued before any menu is clicked, in the order the
        ' commands below will ask for them: settings, file to load, settings again, collector
        ' count, file to save.
        UserActions.OnForm("frmSetupBlue", Sub(f)
                                               CType(f, frmSetupBlue).chkEnableColorIntensityMeasurements.Checked = True
                                               CType(f, frmSetupBlue).btnOK.PerformClick()
                                           End Sub)
        UserActions.FileName(ci)
        UserActions.OnForm("frmSetupBlue", Sub(f) CType(f, frmSetupBlue).btnOK.PerformClick())
        UserActions.OnForm("frmColorExtraSet", Sub(f)
                                                   Dim s As frmColorExtraSet = CType(f, frmColorExtraSet)
                                                   ' The value is chosen so that the collector count
                                                   ' comes out as 3, as asserted below. For example, a
                                                   ' Maximum of 10 gives a Value of 8.
                                                   s.scrCICollectors.Value = s.scrCICollectors.Maximum + 1 - 3
                                                   s.btnOK.PerformClick()
                                               End Sub)
        UserActions.FileName(saved)
        Dim comments As String = Nothing
        Dim msgs = ProgramHarness.MessagesDuring(Sub()
                                                     main.mnuBlueChannelSettings.PerformClick()
                                                     main.mnuLoadOldCICollectorsFromFile.PerformClick()
                                                     ' Read between loading and changing the count, so it
                                                     ' records the two collectors of CI1.CItxt before a
                                                     ' third is added.
                                                     comments = CooRparameters.p_CICollectors & " " & CooRparameters.p_CICollector(1).comment & "/" & CooRparameters.p_CICollector(2).comment
                                                     main.mnuChangeNumberOfColorIntensityCICollectors.PerformClick()
                                                     main.mnuSaveCurrentCICollectorsInAFile.PerformClick()
                                                 End Sub)
        Assert.Equal("2 Blue Latewood settings/Blue Earlywood setting", comments)
        ' Read on the UI thread, where the program's menu handlers changed it.
        Assert.Equal(3, ProgramHarness.OnUI(Function() CooRparameters.p_CICollectors))
        Assert.Contains("CI parameters written to " & saved, msgs)
        Dim lines() As String = IO.File.ReadAllLines(saved)
        Assert.Contains("CI_MEASUREMENTSENABLE T", lines)
        Assert.Contains("CICOLLECTORS 3", lines)
        ' The definition of collector 2 must be written out exactly as it was read from CI1.CItxt.
        Assert.Contains(IO.File.ReadAllLines(ci).First(Function(l) l.StartsWith("CICOLLECTOR2 ")), lines)
    End Sub

    ' "Run ALL enabled CI collectors" measures every ring, and the offered .wid files are written.
    <Fact>
    Public Sub CIOfTheMeasuredRingsAndItsWidFiles()
        Dim main As frmMain = Program.Main()
        Dim pos As String = openMeasuredSampleWithCICollectors(main)
        Dim dir As String = IO.Path.GetDirectoryName(pos)
        ' With "run all" ticked, one press of the toolbar button runs both enabled collectors over
        ' every measured ring.
        UserActions.OnForm("frmSelectCICollectorForGen", Sub(f)
                                                             CType(f, frmSelectCICollectorForGen).chkRunAllCICollectors.Checked = True
                                                             CType(f, frmSelectCICollectorForGen).btnOK.PerformClick()
                                                         End Sub)
        Dim msgs = ProgramHarness.MessagesDuring(Sub() main.tsBtnCalcBlue.PerformClick())
        ' Collects the CIDatas stored values of collector k, indexed from 0, into an array on the
        ' UI thread.
        Dim values = Function(k As Integer) ProgramHarness.OnUI(Function() Enumerable.Range(0, CooRparameters.p_CICollector(k).CIDatas).Select(Function(i) CooRparameters.p_CICollector(k).CIDataValue(i)).ToArray())
        ' The seven rings give seven values. The dark-side latewood collector finds the ring
        ' borders' blue of 26, and the light-side earlywood collector finds the light wood's 166.
        Assert.Equal(Enumerable.Repeat(26.0, 7), values(1))
        Assert.Equal(Enumerable.Repeat(166.0, 7), values(2))
        ' The question about the .wid files is answered through the harness. The file checks below
        ' expect that answer to have been Yes.
        Assert.Contains(msgs, Function(m) m.EndsWith("Now also save CI data .wid files?"))
        ' Skips the header lines, which start with "#", and leaves one value per ring.
        Dim widValues = Function(name As String) IO.File.ReadAllLines(IO.Path.Combine(dir, name)).Where(Function(l) Not l.StartsWith("#"))
        ' The .wid values are the CI values divided by 100, with three decimals: 26 gives 0.260
        ' and 166 gives 1.660.
        Assert.Equal(Enumerable.Repeat("0.260", 7), widValues("S1_1_BLWPix30%DS.wid"))
        Assert.Equal(Enumerable.Repeat("1.660", 7), widValues("S1_EW_2_BEWPix100%LS.wid"))
        ' Measuring also writes the collector definitions to S1.CItxt beside the .pos, so that the
        ' sample keeps the settings it was measured with.
        Assert.Contains("CICOLLECTOR2 T # Blue Earlywood setting # Blue # T # 1 # 100 # 3 # -2 # 500 # F # 100 # 0.05 # F # F #  # T # T # EW # F #  # 0 # F # SORTEDPIXELS",
                        IO.File.ReadAllLines(IO.Path.Combine(dir, "S1.CItxt")))
    End Sub

    ' The densitometer gives the shade inside the rectangle of its two clicks.
    <Fact>
    Public Sub DensitometerMeasuresTheRectangleOfTwoClicks()
        Dim main As frmMain = Program.Main()
        openMeasuredSampleWithCICollectors(main)
        Dim first As String = Nothing, second As String = Nothing
        ProgramHarness.MessagesDuring(Sub()
                                          Dim d As frmDensitometer = CooRecorder94TRIAL.My.MyProject.Forms.frmDensitometer
                                          Dim clickAt = Sub(x As Integer, y As Integer)
                                                            Dim at As Point
                                                            ' Turns a point in image coordinates into the point
                                                            ' on panPict where the simulated click must land.
                                                            main.pointConvert(New Point(x, y), at)
                                                            UserActions.MouseDown(main.panPict, at)
                                                        End Sub
                                          main.tsBtn_Densitometer.PerformClick()
                                          clickAt(150, 80)
                                          clickAt(150, 120)
                                          ' After the first rectangle, both the colour label and
                                          ' the window title report the light wood's blue of 166.
                                          first = d.lblColor.Text & " | " & d.Text
                                          ' Starts a new rectangle, so that the next two clicks
                                          ' define a second area instead of extending the first.
                                          d.btnNewRectangle.PerformClick()
                                          clickAt(520, 80)
                                          clickAt(520, 120)
                                          second = d.Text
                                          d.btnClose.PerformClick()
                                      End Sub)
        ' The whole of the first rectangle lies on light wood. The second, further right, is
        ' expected to give a different shade.
        Assert.Equal("B=166.0 | Densitometer  B=166.0 (100% of the whole frame)", first)
        Assert.Equal("Densitometer  B=134.0 (100% of the whole frame)", second)
    End Sub

    ' The whole IT8 target read from a scan with its four corner points gives a calibration points file.
    <Fact>
    Public Sub IT8TargetGivesCalibrationPoints()
        Dim main As frmMain = Program.Main()
        Dim pos As String = ProgramHarness.SampleCopy("coorecorder", "IT8_corners.pos", "sample.png", "IT8_full.txt", "CI1.CItxt")
        Dim dir As String = IO.Path.GetDirectoryName(pos)
        Dim points As String = IO.Path.Combine(dir, "CALIBPOINTS_IT8_corners.txt")
        ' The first queued name is the IT8 data file to read and the second is where the
        ' calibration points are written.
        UserActions.FileName(IO.Path.Combine(dir, "IT8_full.txt"))
        UserActions.FileName(points)
        Dim msgs = ProgramHarness.MessagesDuring(Sub()
                                                     CooRparameters.readCIParameters(IO.Path.Combine(dir, "CI1.CItxt"))
                                                     main.openPosFile(pos, False)
                                                     main.mnuReadIT8CalibrationFile.PerformClick()
                                                 End Sub)
        ' Reading the target also writes a temporary file with RGB values next to the data file,
        ' and its path is reported.
        Assert.Contains("ok" & vbCrLf & "RGB-data in " & IO.Path.Combine(dir, "IT8_full_WithRGBFromD50.tmp"), msgs)
        Assert.Contains("Ok to continue?", msgs)
        Dim lines() As String = IO.File.ReadAllLines(points)
        Assert.Equal({"#C CooRecorder Color Calibration", "#C CALIBRATIONPOINTS", "#C COLORCORRECTION=YES", "#C COLOR=Red"}, lines.Take(4))
        ' Per colour 12 x 22 colour patches and 24 gray steps; the top-left patch A1 lies on the light wood.
        Assert.Equal(3 * (264 + 24), lines.Count(Function(l) l.Contains("# ")))
        ' The first data line belongs to the Red block. Patch A1 lies on light wood, whose red is
        ' 232.
        Assert.StartsWith("232.00", lines(4).Trim())
        Assert.EndsWith("# A1", lines(4))
        ' The points are also loaded into the calibration window, which is left open, so
        ' emptyCalibration is needed to switch them off again.
        Assert.True(ProgramHarness.OnUI(Function() calibrationWindow().Visible))
        emptyCalibration()
    End Sub

    ' A SMALL part of the target (two corner points, top row A, 2 rows, columns 1 to 3) gives the points of
    ' just those patches; the image's bands run across the rows, so row B reads as row A.
    <Fact>
    Public Sub IT8PartOfTheTargetGivesThePointsOfThatArea()
        Dim main As frmMain = Program.Main()
        Dim pos As String = ProgramHarness.SampleCopy("coorecorder", "IT8_corners.pos", "sample.png", "IT8_full.txt", "CI1.CItxt")
        Dim dir As String = IO.Path.GetDirectoryName(pos)
        ' Keeps only the first six lines of the copied .pos, which leaves the two corner points
        ' that mark the part of the target.
        IO.File.WriteAllLines(pos, IO.File.ReadAllLines(pos).Take(6))
        Dim points As String = IO.Path.Combine(dir, "CALIBPOINTS_part.txt")
        UserActions.FileName(IO.Path.Combine(dir, "IT8_full.txt"))
        UserActions.OnForm("frmGetIT8Area", Sub(f)
                                                Dim a As frmGetIT8Area = CType(f, frmGetIT8Area)
                                                ' Selects rows A and B (two rows starting at row A)
                                                ' and columns 1 to 3, which is six patches.
                                                a.txtRowId.Text = "A" : a.txtRows.Text = "2" : a.txtTLColNumber.Text = "1" : a.txtColumns.Text = "3"
                                                a.cmdOK.PerformClick()
                                            End Sub)
        UserActions.FileName(points)
        ProgramHarness.MessagesDuring(Sub()
                                          CooRparameters.readCIParameters(IO.Path.Combine(dir, "CI1.CItxt"))
                                          main.openPosFile(pos, False)
                                          main.mnuReadPartof_IT8CalibrationTargetAndData.PerformClick()
                                      End Sub)
        Dim lines() As String = IO.File.ReadAllLines(points)
        ' Six patches in each of three colours gives 18 labelled lines.
        Assert.Equal(3 * 6, lines.Count(Function(l) l.Contains("# ")))
        ' Takes the lines after the Blue header, which are the last block of the file.
        Dim blue() As String = lines.SkipWhile(Function(l) l <> "#C COLOR=Blue").Skip(1).ToArray()
        Assert.Equal({"A1", "A2", "A3", "B1", "B2", "B3"}, blue.Select(Function(l) l.Substring(l.IndexOf("# ") + 2)))
        ' B1 must give the same first value as A1, because the image does not change from one row
        ' to the next.
        Assert.Equal(blue(0).Trim().Split(" "c)(0), blue(3).Trim().Split(" "c)(0))
        emptyCalibration()
    End Sub

    ' Calibration points make curves that are saved; a saved curve file is loaded, switched on and off.
    <Fact>
    Public Sub CalibrationCurvesFromPointsSavedLoadedAndSwitched()
        Dim main As frmMain = Program.Main()
        Dim pts As String = openMeasuredSampleWithCICollectors(main, "CALIBPOINTS_S1.txt", "CURVE_identity.txt")
        Dim dir As String = IO.Path.GetDirectoryName(pts)
        Dim curve As String = IO.Path.Combine(dir, "CURVE_of_CALIBPOINTS_S1.txt")
        ' The three names answer, in order, the load-points, save-curve and open-curve dialogs
        ' clicked below.
        UserActions.FileName(IO.Path.Combine(dir, "CALIBPOINTS_S1.txt"))
        UserActions.FileName(curve)
        UserActions.FileName(IO.Path.Combine(dir, "CURVE_identity.txt"))
        Dim labelOn As String = Nothing, labelOff As String = Nothing
        Dim msgs = ProgramHarness.MessagesDuring(Sub()
                                                     main.mnuShowCalibrationCurve.PerformClick()
                                                     calibrationWindow().mnuLoadCalibrationPointsFromFile.PerformClick()
                                                     calibrationWindow().mnuSaveCalibrationCurve.PerformClick()
                                                     calibrationWindow().mnuOpenCalibrationCurve.PerformClick()
                                                     ' With a curve file open, the file label ends with
                                                     ' its name and a trailing space. Turning calibration
                                                     ' off replaces that space with "TURNED OFF".
                                                     labelOn = main.lblFileInfo.Text
                                                     calibrationWindow().rdTurnCalibrationOFF.Checked = True
                                                     labelOff = main.lblFileInfo.Text
                                                 End Sub)
        Assert.Contains("Calibration curve saved in " & curve, msgs)
        Dim lines() As String = IO.File.ReadAllLines(curve)
        Assert.Contains("#C CALIBRATIONCURVES", lines)
        Assert.Contains("#C COLOR=Red", lines)
        Assert.Contains("#C COLOR=Blue", lines)
        ' Only lines that start with a digit are curve values. There are 256 levels for each of
        ' two colour blocks, 512 lines in all.
        Assert.Equal(2 * 256, lines.Count(Function(l) l <> "" AndAlso Char.IsDigit(l(0))))
        Assert.EndsWith("Calibration file: CURVE_identity.txt ", labelOn)
        Assert.EndsWith("Calibration file: CURVE_identity.txt TURNED OFF", labelOff)
        Assert.False(ProgramHarness.OnUI(Function() CooRparameters.p_CI_CalibrationEnable))
        emptyCalibration()
    End Sub

    ' The X-ray ladder .pos (double points around gray areas, labelled with their density) gives the curve.
    <Fact>
    Public Sub XRayLadderGivesTheDensityCurve()
        Dim main As frmMain = Program.Main()
        Dim ci As String = ProgramHarness.SampleCopy("coorecorder", "CI1.CItxt")
        Dim dir As String = IO.Path.GetDirectoryName(ci)
        ' Draws a white 300 × 100 ladder with three gray areas, each 40 × 60 pixels from y = 20:
        ' gray 50 at x = 20, 120 at x = 120 and 200 at x = 220.
        Using ladder As New Bitmap(300, 100)
            Using g As Graphics = Graphics.FromImage(ladder)
                g.Clear(Color.White)
                For Each area In {Tuple.Create(20, 50), Tuple.Create(120, 120), Tuple.Create(220, 200)}
                    g.FillRectangle(New SolidBrush(Color.FromArgb(area.Item2, area.Item2, area.Item2)), area.Item1, 20, 40, 60)
                Next
            End Using
            ladder.Save(IO.Path.Combine(dir, "ladder.png"), Imaging.ImageFormat.Png)
        End Using
        Dim pos As String = IO.Path.Combine(dir, "ladder.pos")
        ' At 25.4 DPI one pixel is one millimetre. So each pair of points, such as 25,30 to 55,70,
        ' lies inside one gray area, and each pair is labelled with its density.
        IO.File.WriteAllLines(pos, {"#Imagefile ladder.png", "#DPI 25.4", "5 5", "25 30  55 70 #100", "125 30  155 70 #240", "225 30  255 70 #400"})
        ProgramHarness.MessagesDuring(Sub()
                                          CooRparameters.readCIParameters(ci)
                                          main.openPosFile(pos, False)
                                          main.mnuShowCalibrationCurve.PerformClick()
                                          calibrationWindow().mnuCreateLadderBasedCalibrationCurve.PerformClick()
                                      End Sub)
        ' Index 2 of the lookup tables is read here as the blue curve.
        Dim blue = ProgramHarness.OnUI(Function() calibrationLookup._calibrationHolder.calibrationLookupTable(2).lookupTable)
        ' The labels are twice the gray values (50 → 100, 120 → 240, 200 → 400). The curve keeps
        ' that ratio, so 100 maps to 200 and 255 maps to 510.
        Assert.Equal(200.0, blue(100), 1)
        Assert.Equal(510.0, blue(255), 1)
        emptyCalibration()
    End Sub

    ' The image transformed by a colour calibration curve is saved, and the original image comes back.
    <Fact>
    Public Sub ImageTransformedByColourCalibrationIsSaved()
        Dim main As frmMain = Program.Main()
        Dim pos As String = openMeasuredSampleWithCICollectors(main)
        Dim dir As String = IO.Path.GetDirectoryName(pos)
        Dim curve As New List(Of String) From {"#C CooRecorder Color Calibration Curve", "#C CALIBRATIONCURVES", "#C COLORCORRECTION=YES"}
        For Each colour As String In {"Red", "Green", "Blue"}
            curve.Add("#C COLOR=" & colour)
            ' Each level v maps to v \ 2 in every colour, so 233 becomes 116 and 255 becomes 127.
            curve.AddRange(Enumerable.Range(0, 256).Select(Function(v) v & "  " & (v \ 2) & ".0"))
        Next
        IO.File.WriteAllLines(IO.Path.Combine(dir, "HALF.txt"), curve)
        Dim saved As String = IO.Path.Combine(dir, "sample_NEW.png")
        UserActions.FileName(IO.Path.Combine(dir, "HALF.txt"))
        UserActions.FileName(saved)
        SyncLock ProgramHarness.Answers
            ' A queued Yes answer for the question the program asks during the transform, before
            ' it saves the image.
            ProgramHarness.Answers.Enqueue(DialogResult.Yes)
        End SyncLock
        Dim msgs = ProgramHarness.MessagesDuring(Sub()
                                                     main.mnuShowCalibrationCurve.PerformClick()
                                                     calibrationWindow().mnuOpenCalibrationCurve.PerformClick()
                                                     main.mnuTransformImageByCalibration.PerformClick()
                                                 End Sub)
        Assert.Contains("Current image saved in " & saved, msgs)
        Assert.Contains("CooRecorder will now reload the original image!", msgs)
        Using img As New Bitmap(saved)
            ' The saved pixel is the light wood halved: 232 → 116, 210 → 105 and 166 → 83.
            Assert.Equal(Color.FromArgb(116, 105, 83).ToArgb(), img.GetPixel(10, 10).ToArgb())
        End Using
        ' After saving, the image in memory is reloaded, so the pixel has its original colour
        ' again.
        Assert.Equal(Color.FromArgb(232, 210, 166).ToArgb(), ProgramHarness.OnUI(Function() main.thisBitmap.GetPixel(10, 10).ToArgb()))
        emptyCalibration()
        ' With the curves emptied, the same menu command only reports that no calibration is in
        ' use.
        msgs = ProgramHarness.MessagesDuring(Sub() main.mnuTransformImageByCalibration.PerformClick())
        Assert.Contains("There is no COLOR calibration in use!", msgs)
    End Sub

End Class
