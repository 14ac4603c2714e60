''' <summary>
''' Asks the user, in a modal dialog, which dendro file format a file with an unknown or ambiguous
''' extension should be read as, and remembers the choice for later files. Each public bind method
''' first tries to settle the format without asking: by an unambiguous extension, a Besancon header,
''' or an extension remembered from an earlier answer. If none applies, it fills the message label,
''' calls setPositions to show only the relevant radio buttons, and opens the dialog. The OK, Cancel
''' and Skip handlers set the shared cancelled and _wasSkipped flags. extract_result then turns
''' those flags and the checked button into the method's result and format, and may remember the
''' extension.
''' </summary>
Class frmOpenAsFileType
    ''' <summary>
    ''' Buttons 0–3 are the single-sample formats and 4–8 the collection formats. These three
    ''' indices must match the order in which setup fills rd_button.
    ''' </summary>
    Private maxIxOf_singleSampleFormats As Integer = 3
    Private ixOfFirstCollectionType As Integer = 4
    Private maxIxOf_CollectionFormats As Integer = 8
    Private rd_button(maxIxOf_CollectionFormats) As RadioButton
    Private setVisible(maxIxOf_CollectionFormats) As Boolean
    Private askedToRemember As Boolean = False
    Private cancelled As Boolean = False
    Private remember As Boolean = False
    Private rememberedExtension As String = ""
    Private rememberedFType As fileTypeT
    ''' <summary>
    ''' Index of the button picked at the last successful OK. setPositions checks it again next
    ''' time, but only if that button is shown. -1 means nothing has been picked yet.
    ''' </summary>
    Private last_rdButtonCheckedIx As Integer = -1
    Private _skipOption As Boolean = False
    Private _wasSkipped As Boolean = False

    ''' <summary>
    ''' When True, the Skip button is shown. Each bind method that reaches extract_result resets it
    ''' to False afterwards, so a caller must set it again before every call.
    ''' </summary>
    Public Property skipOption() As Boolean
        Get
            skipOption = _skipOption
        End Get
        Set(ByVal Value As Boolean)
            _skipOption = Value
        End Set
    End Property

    Public ReadOnly Property wasSkipped() As Boolean
        Get
            wasSkipped = _wasSkipped
        End Get
    End Property

    Public Sub reset_RememberSingleSampleFileFormat()
        remember = False
    End Sub

    ''' <summary>
    ''' The Static flag makes the nine buttons get created and added to Controls only once per form.
    ''' Both setPositions and isCollectionFormat call this, so rd_button is filled before either
    ''' reads it.
    ''' </summary>
    Private Sub setup()
        Static done As Boolean = False
        If done Then Exit Sub
        For j As Integer = 0 To maxIxOf_CollectionFormats
            rd_button(j) = New RadioButton
            Me.Controls.Add(rd_button(j))
        Next
        With rd_button(0)
            .Text = ".datw or Belfast Apple formatted file"
            .Tag = fileTypeT.DATWTYPE
            .Checked = True
        End With
        With rd_button(1)
            .Text = ".d or Sheffield formatted file"
            .Tag = fileTypeT.DTYPE
        End With
        With rd_button(2)
            .Text = ".cat or Catras formatted file"
            .Tag = fileTypeT.CATTYPE
        End With
        With rd_button(3)
            .Text = ".crn or Tucson Chronology file"
            .Tag = fileTypeT.CRNTYPE
        End With
        With rd_button(4)
            .Text = ".fh or Heidelberg formatted file"
            .Tag = fileTypeT.HEIDELBERG
        End With
        With rd_button(5)
            .Text = ".rwl or Tucson formatted file"
            .Tag = fileTypeT.rwlType
        End With
        With rd_button(6)
            .Text = ".txt or Besancon 1992 formatted file"
            .Tag = fileTypeT.BESANCON1992
        End With
        With rd_button(7)
            .Text = ".datc or Tucson Compact formatted file"
            .Tag = fileTypeT.COMPACTFORMAT
        End With
        With rd_button(8)
            .Text = ".dat or DendroDB formatted file"
            .Tag = fileTypeT.DENDRODB
        End With
        done = True
    End Sub

    ''' <summary>
    ''' Lays out the dialog from the top down. Only buttons firstIX..lastIX are shown, stacked 7
    ''' pixels apart below LabelMsg. For example, if LabelMsg has top 10 and height 40, the first
    ''' button sits at 60, and the next one at 84 if the first is 17 high. The buttons and the
    ''' widest text set the form's size and where the command buttons go.
    ''' </summary>
    Private Sub setPositions(ByVal sampleTypes As Boolean, ByVal collectionTypes As Boolean, ByVal withRememberCheck As Boolean)
        setup()
        Dim firstIX As Integer
        If sampleTypes Then
            firstIX = 0
        Else
            firstIX = ixOfFirstCollectionType
        End If
        Dim lastIX As Integer
        If collectionTypes Then
            lastIX = maxIxOf_CollectionFormats
        Else
            lastIX = ixOfFirstCollectionType - 1
        End If
        ' Every button is hidden and unchecked first, so nothing from an earlier call with another
        ' range stays visible or checked.
        For j As Integer = 0 To maxIxOf_CollectionFormats
            rd_button(j).Visible = False
            setVisible(j) = False
            rd_button(j).Checked = False
        Next
        Dim ctop As Integer = LabelMsg.Top + LabelMsg.Height + 10
        Dim maxLeft As Integer = LabelMsg.Left + LabelMsg.Width
        For j As Integer = firstIX To lastIX
            With rd_button(j)
                .Left = 30
                .Top = ctop
                .AutoSize = True
                .Visible = True
                setVisible(j) = True
                ctop += .Height + 7
                maxLeft = Math.Max(maxLeft, .Left + .Width)
            End With
        Next
        ' The first shown button is the default, but the block at the end overrides it with the
        ' last chosen format when that button is in the current range.
        rd_button(firstIX).Checked = True

        If withRememberCheck Then
            With chkRemember
                ctop += 7
                .Left = 30
                .Top = ctop
                ctop += .Height
            End With
        End If
        chkRemember.Visible = withRememberCheck
        ctop += 12
        cmdCancel.Left = maxLeft - cmdCancel.Width
        cmdOK.Left = cmdCancel.Left - cmdOK.Width - 5
        cmdCancel.Top = ctop
        cmdOK.Top = cmdCancel.Top

        cmdSkip.Top = cmdOK.Top
        cmdSkip.Left = cmdOK.Left - cmdSkip.Width - 20
        cmdSkip.Visible = _skipOption

        Me.Width = maxLeft + 25
        Me.Height = cmdCancel.Top + cmdCancel.Height + 40

        ' Asking with the remember box clears any earlier remembered extension, so an old choice
        ' can't outlive a new question.
        If withRememberCheck Then
            remember = False
        End If
        chkRemember.Checked = False
        If last_rdButtonCheckedIx >= 0 Then
            If setVisible(last_rdButtonCheckedIx) Then _
                rd_button(last_rdButtonCheckedIx).Checked = True
        End If

    End Sub

    ''' <summary>
    ''' An extension is remembered only when the user ticked the box and pressed OK. askedToRemember
    ''' is set only in cmdOK_Click. Any other outcome that reaches here clears the memory.
    ''' </summary>
    Private Sub rememberExtension(ByVal filename As String, ByVal ftype As fileTypeT)
        If askedToRemember And chkRemember.Checked Then
            remember = True
            rememberedExtension = LCase(fileNameExtension(filename))
            rememberedFType = ftype
        Else : remember = False
        End If
    End Sub

    ''' <summary>
    ''' The extension is compared in lowercase. When there is no match, fType is left as it was and
    ''' the function returns its default False.
    ''' </summary>
    Private Function extension_Remembered(ByVal filename As String, ByRef fType As fileTypeT) As Boolean
        If remember Then
            Dim fileextension = LCase(fileNameExtension(filename))
            If fileextension = rememberedExtension Then
                fType = rememberedFType
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Setting again to True means an earlier attempt to read the file failed. It skips the
    ''' remembered-extension shortcut and puts a "not readable" message first. wasCancelled is set
    ''' only by Cancel or by closing the window. A Skip shows up through wasSkipped and a False
    ''' result instead.
    ''' </summary>
    Public Function bindFileNameTo_SingleSampleFileFormat(ByVal filename As String, ByRef ftype As fileTypeT, ByVal again As Boolean, ByRef wasCancelled As Boolean) As Boolean
        _wasSkipped = False
        wasCancelled = False
        If Not again Then
            If extension_Remembered(filename, ftype) Then
                Return True
            End If
        End If
        Dim extension = fileNameExtension(filename)
        Dim dummy As Object = knownSingleSampleFilenameExtension(extension)
        Dim labelText As String = ""
        If again Then
            labelText &= "The file " & filename & vbCrLf &
            "was not found readable that way by CDendro!" & vbCrLf & vbCrLf
            If Not knownSingleSampleFilenameExtension(extension) Then
                labelText &= "The file name extension (" & extension & ") is not known to CDendro as a single sample filename extension!" & vbCrLf & vbCrLf
            End If
        Else
            If Not (knownSingleSampleFilenameExtension(extension)) Then
                Dim normalizedComment As String = ""
                If UCase(extension).StartsWith(".D") Then _
                    normalizedComment = "This might be because you refer to a normalized file when you do not have its method selected." & vbCrLf
                labelText &= "The file name extension (" & extension & ") of the file" & vbCrLf &
                    filename & vbCrLf &
                    "is not known to CDendro as a single sample filename extension!" & vbCrLf &
                    normalizedComment
                labelText &= vbCrLf
            End If
        End If
        labelText &= "Please select a file format below and then click Ok" & vbCrLf &
                      "or click the Cancel button!"
        LabelMsg.Text = labelText
        setPositions(True, False, True)
        ' cancelled is preset to True, so closing the dialog by its window frame counts as a
        ' cancel. Only OK and Skip clear it.
        cancelled = True
        Me.ShowDialog()
        bindFileNameTo_SingleSampleFileFormat = False
        If cancelled Then wasCancelled = True : bindFileNameTo_SingleSampleFileFormat = False : Exit Function
        extract_result(filename, bindFileNameTo_SingleSampleFileFormat, ftype)
        _skipOption = False
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        cancelled = False
        askedToRemember = chkRemember.Checked
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        cancelled = True
        Me.Close()
    End Sub

    Private Sub cmdSkip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSkip.Click
        _wasSkipped = True
        cancelled = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Offers all nine formats. An extension that unambiguousFilenameExtension accepts is resolved
    ''' by say_ftype without showing the dialog.
    ''' </summary>
    Public Function bindFileNameExtensionTo_FileFormat(ByVal filename As String, ByRef ftype As fileTypeT, ByVal doRemember As Boolean) As Boolean
        Dim fileextension = fileNameExtension(filename)
        _wasSkipped = False
        If unambigousFilenameExtension(fileextension) Then
            ftype = say_ftype(filename)
            Return True
        End If
        If extension_Remembered(filename, ftype) Then
            Return True
        End If
        Dim labelText As String
        labelText = "The file name extension (" & fileextension & ") of the file" & vbCrLf &
            filename & vbCrLf &
            "is not known to CDendro as a single sample or unambigous collection filename extension!" & vbCrLf & vbCrLf

        labelText &= "Please select a file format below and then click Ok" & vbCrLf &
                        "or click the Cancel button!"
        LabelMsg.Text = labelText
        setPositions(True, True, doRemember)
        cancelled = True
        Me.ShowDialog()
        extract_result(filename, bindFileNameExtensionTo_FileFormat, ftype)
        _skipOption = False
    End Function

    ''' <summary>
    ''' Treats a file as Besancon 1992 only if its first non-blank line, after trimming, is exactly
    ''' "&lt; BESANCON_1992". A file that lookfile rejects, or one that is empty or all blank, gives
    ''' the default False.
    ''' </summary>
    Private Function isBesanconFile(ByVal filename As String) As Boolean
        If Not lookfile(filename) Then
            Exit Function
        End If
        Dim fi = FreeFile()
        FileOpen(fi, filename, OpenMode.Input)
        Dim line As String = ""
        Do Until EOF(fi)
            line = Trim(LineInput(fi))
            If line <> "" Then Exit Do
        Loop
        FileClose(fi)
        If line = "< BESANCON_1992" Then Return True
    End Function

    Public Function bindCollectionExtensionTo_FileFormat(ByVal filename As String, ByRef ftype As fileTypeT, ByVal doRemember As Boolean) As Boolean
        Dim fileextension = UCase(fileNameExtension(filename))
        ' A .TXT file that passes the header test falls through to say_ftype even though the
        ' extension may be ambiguous. A .TXT without that header gets the same
        ' unambiguous-extension test as any other extension.
        If fileextension = ".TXT" Then
            If isBesanconFile(filename) Then
            ElseIf Not unambigousFilenameExtension(fileextension) Then
                GoTo extensionNotUnambigous
            End If
        ElseIf Not unambigousFilenameExtension(fileextension) Then
            GoTo extensionNotUnambigous
        End If
        ftype = say_ftype(filename)
        Return True
extensionNotUnambigous:
        ' The lookup works on a copy, so a remembered format that isn't a collection format leaves
        ' ftype untouched. For example, .txt remembered as Catras (button 2) is ignored here
        ' because only buttons 4–8 count.
        Dim rememberedType As fileTypeT = ftype
        If extension_Remembered(filename, rememberedType) AndAlso isCollectionFormat(rememberedType) Then
            ftype = rememberedType
            Return True
        End If
        Dim labelText As String
        labelText = "The file name extension (" & fileextension & ") of the file" & vbCrLf &
            filename & vbCrLf &
            "is not known to CDendro as an unambigous collection filename extension!" & vbCrLf & vbCrLf

        labelText &= "Please select a file format below and then click Ok" & vbCrLf &
                        "or click the Cancel button!"
        LabelMsg.Text = labelText
        ' Only the collection buttons 4–8 are shown, so the preselected default is Heidelberg
        ' unless the last chosen format is in that range.
        setPositions(False, True, doRemember)
        cancelled = True
        Me.ShowDialog()
        extract_result(filename, bindCollectionExtensionTo_FileFormat, ftype)
        _skipOption = False

    End Function

    ''' <summary>
    ''' Checks the fType against the Tags of buttons 4–8. It calls setup first because it can run
    ''' before any dialog has been laid out.
    ''' </summary>
    Private Function isCollectionFormat(ByVal fType As fileTypeT) As Boolean
        setup()
        For j As Integer = ixOfFirstCollectionType To maxIxOf_CollectionFormats
            If CType(rd_button(j).Tag, fileTypeT) = fType Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The result is True only after OK, or after Skip while _skipOption is off. The format comes
    ''' from the first checked button, and only one is checked since the buttons share the form as
    ''' their container. Its index is stored for preselection next time, and the extension is passed
    ''' to rememberExtension.
    ''' </summary>
    Private Sub extract_result(ByVal filename As String, ByRef result As Boolean, ByRef fType As fileTypeT)
        result = Not cancelled And Not (_skipOption And _wasSkipped)
        If result Then
            For i As Integer = 0 To maxIxOf_CollectionFormats
                If rd_button(i).Checked Then
                    last_rdButtonCheckedIx = i
                    fType = rd_button(i).Tag
                    Exit For
                End If
            Next
            rememberExtension(filename, fType)
        End If
    End Sub

End Class
