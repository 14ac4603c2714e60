' Collects the image files and .pos files found under one or two directory trees and reports how
' they match up. matchImageFilesToPosFiles drives the work: it calls
' findAllImageFilesInDirectoryTree, then findAllPosFiles, then resolvedImageNameInPosFile once per
' .pos file to find the image named on that file's #IMAGEFILE line. It then writes a sorted text
' report into resultInfo and a summary into errMsg. Progress text goes through the ByRef
' resultInfo, with syrenia_DoEvents between steps so the UI can show it and a cancel can arrive.
' The module also holds shared flags that let callers suspend and resume painting of the pan
' picture.
Imports System.IO

Module syreniaLib1

    Public Const MAXFILECOUNT As Integer = 30000
    Public requestPanPictRepaint As Boolean = False
    ''' <summary>
    ''' Set and cleared only by the two subs below. requestPanPictRepaint records that a repaint was
    ''' asked for in the meantime.
    ''' </summary>
    Public _disablePanPictPaint As Boolean = False

    Public Sub disablePanpictpaint()
        _disablePanPictPaint = True
    End Sub

    ''' <summary>
    ''' The buffered repaint is triggered only when a request was recorded. The request flag is not
    ''' cleared here.
    ''' </summary>
    Public Sub enablePanpictPaint()
        _disablePanPictPaint = False
        If requestPanPictRepaint Then frmMain.bufferedPanPictPaint(True)
    End Sub

    Public dirProcessed As Integer = 0
    Public filesProcessed As Integer = 0
    Public savedReport As String = ""

    ''' <summary>
    ''' Pairs a .pos file path with the image path it names when that image file is not on disk.
    ''' Instances are collected by matchImageFilesToPosFiles for the top of its report.
    ''' </summary>
    Public Class _missedImage
        Public posFileName, imageFileName As String
        Public Sub New()
            posFileName = ""
            imageFileName = ""
        End Sub
    End Class

    ''' <summary>
    ''' Returns the number of images found and fills two parallel arrays: directory parts and short
    ''' names. The five extensions are searched one after another, so the results come grouped by
    ''' extension (all jpg, then tif, and so on). A missing directory, an errMsg from any search, or
    ''' a runtime error all give 0.
    ''' </summary>
    Public Function findAllImageFilesInDirectoryTree(ByVal directoryName As String, ByRef imgFileNameDirectory() As String, _
                                                     ByRef imgName() As String, ByRef errMsg As String, ByRef cancel As Boolean) As Integer
        On Error GoTo ErrHandler
        errMsg = ""
        findAllImageFilesInDirectoryTree = 0
        If Not Mathlib.lookDirectory(directoryName, False) Then
            errMsg = directoryName & " does not exist!"
            Exit Function
        End If

        Dim q As String
        Dim imgExtensions() As String = {"*.jpg", "*.tif", "*.png", "*.gif", "*.bmp"}
        Dim allimages As New Collection
        Dim i As Integer = 0

        Dim shortname As String = ""

        Dim files_in_dir() As String = New String(-1) {}
        For i = LBound(imgExtensions) To UBound(imgExtensions)
            files_in_dir = Mathlib.directoryGetFilesSyrenia(directoryName, imgExtensions(i), cancel, errMsg)
            If errMsg <> "" Then Exit Function
            For Each q In files_in_dir
                If q <> "" Then
                    allimages.Add(q)
                End If
            Next
        Next

        ' Upper bound Count-1 gives zero-length arrays when nothing was found. Callers rely on the
        ' two arrays being the same length.
        ReDim imgFileNameDirectory(allimages.Count - 1)
        ReDim imgName(allimages.Count - 1)

        q = ""

        For i = 0 To allimages.Count - 1
            ' Collection indexes start at 1, hence i + 1. The directory part is passed ByRef, and
            ' the caller later prepends it to the short name to rebuild the full path.
            imgName(i) = Mathlib.removePath(allimages.Item(i + 1).ToString, imgFileNameDirectory(i))
        Next
        findAllImageFilesInDirectoryTree = allimages.Count
        If allimages.Count = 0 Then errMsg = errMsg & "No files found!"
        Exit Function
' The return value is still 0 here because it is only set after the loop.
ErrHandler:
        errMsg = errMsg & vbCrLf & Err.Description
        Exit Function

    End Function

    ''' <summary>
    ''' Selects which tree findAllPosFiles searches: the image tree, the separate .pos tree, or
    ''' both.
    ''' </summary>
    Public Enum treeTestT
        IMAGETREE
        POSTREE
        BOTHTREES
    End Enum

    ''' <summary>
    ''' Returns the .pos paths found, with image-tree entries before .pos-tree entries. Duplicates
    ''' are not removed, so overlapping trees can list a file twice. On any error it returns an
    ''' empty array with errMsg set. Only posPath is checked for existence here.
    ''' </summary>
    Private Function findAllPosFiles(ByVal imagePath As String, ByVal posPath As String, ByVal toSearch As treeTestT, ByRef errMsg As String _
                                , ByRef cancel As Boolean, ByRef resultInfo As String) As String()

        On Error GoTo ErrHandler
        errMsg = ""
        findAllPosFiles = New String() {}
        Dim q As String
        Dim i As Integer = 0
        Dim imageTreeFiles() As String = New String() {}
        Dim posTreeFiles() As String = New String() {}
        Dim posPattern As String
        Dim posFiles() As String = New String() {}

        Dim imagesDir As New DirectoryInfo(imagePath)
        posPattern = "*.pos"

        Dim allposfiles As New Collection
        ' Reset before searching, because the progress text below reports this counter.
        filesProcessed = 0
        If toSearch = treeTestT.IMAGETREE Or toSearch = treeTestT.BOTHTREES Then
            imageTreeFiles = Mathlib.directoryGetFilesSyrenia(imagePath, "*.pos", cancel, errMsg)
            resultInfo = "Finding your .pos files: " & filesProcessed.ToString
            Mathlib.syrenia_DoEvents(0)
            If errMsg <> "" Then Exit Function
            For Each q In imageTreeFiles
                If q <> "" Then
                    allposfiles.Add(q)
                End If
            Next
        End If
        If toSearch = treeTestT.POSTREE Or toSearch = treeTestT.BOTHTREES Then
            If Not Mathlib.lookDirectory(posPath, False) Then
                errMsg = posPath & " does not exist!"
                Exit Function
            End If
            posTreeFiles = Mathlib.directoryGetFilesSyrenia(posPath, "*.pos", cancel, errMsg)
            resultInfo = "Finding your .pos files: " & filesProcessed.ToString
            Mathlib.syrenia_DoEvents(0)
            If errMsg <> "" Then Exit Function
            For Each q In posTreeFiles
                If q <> "" Then
                    allposfiles.Add(q)
                End If
            Next
        End If
        ' An empty collection yields a zero-length array, which the caller checks before going on.
        ReDim posFiles(allposfiles.Count - 1)

        For i = 0 To allposfiles.Count - 1
            posFiles(i) = CType(allposfiles.Item(i + 1), String)
        Next
        Return posFiles
ErrHandler:
        errMsg = Err.Description
        Exit Function
    End Function

    ''' <summary>
    ''' Returns True only when the full report was built. Every early exit jumps to errfinishing,
    ''' leaving the result False and resultInfo set to the still-empty msg. In every case errMsg
    ''' carries the counts and any error text.
    ''' </summary>
    Public Function matchImageFilesToPosFiles(ByVal imagePath As String, ByVal posPath As String, _
                                              ByVal howToSearch As treeTestT, ByVal displayAllPos As Boolean, _
                                              ByRef resultInfo As String, ByRef errMsg As String, _
                                              ByRef cancelled As Boolean) As Boolean
        Dim imgposfiles() As String
        Dim shortimages() As String = New String() {}
        Dim nimages As Integer
        Dim imgFileName As String
        Dim count() As Integer
        Dim posfilename As String
        Dim i, j As Integer
        Dim imagesMissingPos As Integer = 0
        Dim posmissHeaders() As String = New String() {}
        Dim imgfiledirectory() As String = New String() {}

        Dim poscount As Integer
        Dim msg As String = ""
        Dim upperCaseImage As String
        Dim findAllField As Boolean
        Dim posalternatives() As String = New String() {}
        Dim remoteposdirectorysep() As String = New String() {}
        Dim al As ArrayList
        Dim s As String
        Dim posmiss As _missedImage
        Dim missList As String
        Dim posmisscol As Collection
        Dim notifyString As String
        Dim posFiles() As String

        errMsg = ""
        resultInfo = "Looking for all image files under " & imagePath & vbCrLf & _
             "Click ""Cancel current operation"" to stop!"
        Mathlib.syrenia_DoEvents(0)

        nimages = findAllImageFilesInDirectoryTree(imagePath, imgfiledirectory, shortimages, errMsg, cancelled)
        If cancelled Then GoTo errfinishing
        If nimages = 0 Or errMsg <> "" Then GoTo errfinishing
        imgposfiles = New String() {}

        notifyString = ""

        resultInfo = nimages.ToString & " image files found in path " & imagePath & vbCrLf & _
            "Now looking for .pos-files"
        Mathlib.syrenia_DoEvents(0)
        ' Errors from the .pos search arrive in notifyString and are appended to errMsg before
        ' giving up.
        imgposfiles = findAllPosFiles(imagePath, posPath, howToSearch, notifyString, cancelled, resultInfo)
        If notifyString <> "" Then
            errMsg = errMsg & vbCrLf & notifyString
            GoTo errfinishing
        End If
        If errMsg <> "" Then errMsg = errMsg & vbCrLf
        errMsg = errMsg & imgposfiles.Length.ToString & " .pos files found in path "

        If howToSearch = treeTestT.IMAGETREE Then
            errMsg = errMsg & imagePath
        ElseIf howToSearch = treeTestT.POSTREE Then
            errMsg = errMsg & posPath
        Else
            errMsg = errMsg & imagePath & " and in path " & posPath
        End If
        ' Because nimages = 0 already exited above, only a run with no .pos files reaches this
        ' message box.
        If imgposfiles.Length = 0 Or nimages = 0 Then
            MsgBox("No .pos files found!")
            GoTo errfinishing
        End If

        poscount = imgposfiles.Length

        remoteposdirectorysep = New String(poscount) {}
        Dim shortposname As String
        For i = 0 To poscount - 1
            shortposname = ""
            posfilename = ""
            Mathlib.takeFileNameIntoPieces(imgposfiles(i), shortposname, remoteposdirectorysep(i), posfilename)
            remoteposdirectorysep(i) = remoteposdirectorysep(i) & posfilename
        Next

        ReDim posFiles(poscount - 1)

        posmiss = Nothing

        posmisscol = New Collection

        findAllField = False

        resultInfo = "Trying to find the right image files for each .pos file"

        Mathlib.syrenia_DoEvents(0)

        For i = 0 To poscount - 1

            ' Holds the resolved full image path. It is empty when the .pos file has no #IMAGEFILE
            ' line or lookupImage resolves nothing, and holds the error text when reading failed.
            ' findAllField (False) is passed as the duplicate-warning switch.
            posFiles(i) = resolvedImageNameInPosFile(imgposfiles(i), imgfiledirectory, shortimages, findAllField, cancelled)
            If cancelled Then GoTo errfinishing
            If posFiles(i) <> "" Then
                ' Only a resolved name whose file does not exist, or a read error text, goes into
                ' the list of .pos files without an image.
                If Not Mathlib.lookfile(posFiles(i)) Then
                    posmiss = New _missedImage
                    With posmiss
                        .posFileName = imgposfiles(i)
                        .imageFileName = posFiles(i)
                    End With
                    posmisscol.Add(posmiss)
                End If
            End If

            resultInfo = "Reading your " & poscount.ToString & " .pos files: " & i.ToString & vbCrLf & _
                "Click ""Cancel current operation"" to stop!"
            Mathlib.syrenia_DoEvents(0)
        Next

        missList = ""
        For Each posmiss In posmisscol
            missList = missList & posmiss.imageFileName & " missed by" & vbCrLf & posmiss.posFileName & vbCrLf & vbCrLf
        Next

        ' count(i) and posmissHeaders(i) run parallel to the image arrays. Each header is a line
        ' break, the short name, the full path, and then one indented line per .pos file whose
        ' resolved name equals that path, compared case-insensitively. Every image is compared
        ' against every .pos file.
        ReDim count(nimages - 1)
        ReDim posmissHeaders(nimages - 1)
        al = New ArrayList

        For i = 0 To nimages - 1

            resultInfo = "Preparing report for image file " & (i + 1).ToString & " of " & nimages.ToString
            Mathlib.syrenia_DoEvents(0)

            imgFileName = imgfiledirectory(i) & shortimages(i)
            upperCaseImage = UCase(imgFileName)

            posmissHeaders(i) = posmissHeaders(i) & vbCrLf & shortimages(i) & vbCrLf & imgFileName

            For j = 0 To poscount - 1
                If upperCaseImage = UCase(posFiles(j)) Then
                    count(i) = count(i) + 1
                    posmissHeaders(i) = posmissHeaders(i) & vbCrLf & "  " & imgposfiles(j)
                End If
            Next
            ' Example: an image named by .pos files A and B has count 2 and is listed. One named
            ' by no .pos file has count 0 and is also listed. One named by exactly one .pos file
            ' is listed only when displayAllPos is set; otherwise it is left out and counted in
            ' imagesMissingPos, which the summary reports as excluded.
            If displayAllPos Or Not (count(i) = 1) Then
                al.Add(posmissHeaders(i))
            ElseIf count(i) = 1 Then
                imagesMissingPos = imagesMissingPos + 1
            End If
        Next

        msg = ""
        ' Every entry begins with the same line break, so sorting orders the entries by short
        ' image name.
        al.Sort()
        For Each s In al
            If msg <> "" Then msg = msg & vbCrLf
            msg = msg & s
        Next
        errMsg = errMsg & vbCrLf & IIf(displayAllPos, "Showing ALL image files and their .pos files", _
                "Excluding " & imagesMissingPos.ToString & " images with exactly one .pos file").ToString
        ' Unresolved .pos files are placed above the image listing, divided from it by the
        ' separator line.
        If missList <> "" Then
            Dim start2 As String = "There are .pos files without a corresponding image:" & vbCrLf
            Dim separatorLine As String = "========================================================================"
            msg = start2 & missList & vbCrLf & separatorLine & vbCrLf & msg
        End If
        matchImageFilesToPosFiles = True
' Reached both after success and after early exits, so resultInfo always ends up holding msg.
errfinishing:
        resultInfo = msg
    End Function

    ''' <summary>
    ''' Reads lines until the first one whose first word is #IMAGEFILE (any case) and takes the
    ''' trimmed rest of that line as the image name. Every found image with that short name becomes
    ''' a candidate, and lookupImage picks the result. Without such a line it returns "". A read
    ''' error returns error text instead, which the caller treats like a missing image.
    ''' </summary>
    Private Function resolvedImageNameInPosFile(ByVal fullposfileName As String, ByVal imgDirectories() As String, _
                                        ByVal imgShortNames() As String, ByVal warnForDuplicates As Boolean, ByRef cancelled As Boolean) As String
        'utility for matchImageFilesToPosFiles
        'find for each .pos file the image file named in it
        'among the image files in imgDirectories... & imgShortNames
        On Error GoTo errorfinish
        Dim imageFileName As String = ""
        Dim dummy As String
        resolvedImageNameInPosFile = ""
        dummy = ""
        Dim poscol2 As New Microsoft.VisualBasic.Collection
        Dim thlev() As String
        Dim file As Integer
        Dim textLine As String
        Dim word As String
        Dim pos As Integer

        file = FreeFile()
        FileOpen(file, fullposfileName, OpenMode.Input)

        Do While Not EOF(file)
            textLine = LineInput(file)
            pos = 1
            word = Mathlib.getword(textLine, pos)
            If UCase(word) = "#IMAGEFILE" Then
                ' getword leaves pos after the keyword, so Mid takes the remainder of the line as
                ' the name.
                imageFileName = Trim(Mid(textLine, pos))
                ' pos is reused as the loop index. An image "a.jpg" found in two directories
                ' yields two candidates.
                For pos = LBound(imgShortNames) To UBound(imgShortNames)
                    If UCase(imageFileName) = UCase(imgShortNames(pos)) Then
                        poscol2.Add(imgDirectories(pos) & imgShortNames(pos))
                    End If
                Next
                thlev = New String(poscol2.Count - 1) {}

                For pos = 0 To poscol2.Count - 1
                    thlev(pos) = poscol2.Item(pos + 1).ToString
                Next

                resolvedImageNameInPosFile = readWritePos.lookupImage(imageFileName, thlev, fullposfileName, False, False, warnForDuplicates, cancelled, dummy)
                Exit Do
            End If
        Loop

' Normal completion also falls through here with Err.Number 0, so FileClose runs on both the
' success path and the error path.
errorfinish:
        If Err.Number <> 0 Then resolvedImageNameInPosFile = "Error reading .pos file: " & Err.Description
        FileClose(file)
        Exit Function

    End Function

End Module
