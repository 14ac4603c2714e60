''' <summary>
''' Wraps one open window and answers questions about it, such as file name, dated span, length and
''' saved state. The isFrmCollection and isFrmSample flags decide how frm is read: as a
''' frmCollection, whose dendroCollection is used, or as a frmSample, whose ringChain is used. The
''' casts depend on these flags matching the real form type. formInfoCollection and formInfoSample
''' override the name, path, alias and comment members to read from the collection or the ring
''' chain. The unSaved setter keeps the dirty flags, the window captions and the main menus in step.
''' </summary>
Class formInfoClass
    Public frm As Form
    Public isFrmCollection As Boolean
    Public isTargetCollection As Boolean
    Public isFrmSample As Boolean

    Public isCurrentReference As Boolean = False
    Public isCurrentReferenceSecondary As Boolean = False
    Public fileType As treelib.fileTypeT


    Public IAmLoaded As Boolean
    Public nowClosing As Boolean
    ''' <summary>
    ''' Read directly by unsavedData, but unSaved also reports True while checkingUnSaved is True.
    ''' </summary>
    Private isUnSaved As Boolean
    Private isCheckingUnsaved As Boolean = False

    Public winPlaced As Boolean

    Public winOrder As Integer

    Public heightWanted As Integer
    Public menuHeight As Integer = 15

    Public done As Boolean = False
    Private _fileName As String = ""
    Public pathInfo As String = ""

    Public Sub saveFilenamex(ByVal fName As String)
        _fileName = fName
    End Sub


    ''' <summary>
    ''' Calls the overridable fileNameNoPath, so a plain formInfoClass gives an empty name and only
    ''' the subclasses give real names.
    ''' </summary>
    Public Function fileName() As String
        Return fileNameNoPath()
    End Function

    Public Function datedInfo() As String
        ' Returns an empty string unless the data is dated. For a sample, the first year is
        ' yearDated - years + 1, worked out before the & joins take place. For example, yearDated
        ' 1900 with 50 years gives "1851 - 1900", or "1900 - 1851" when p_plotOldestToRight is
        ' set.
        datedInfo = ""
        If isFrmCollection Then
            Dim coll As dendroCollection = myCollection()
            If coll.dated And Not coll.decHeader Is Nothing Then
                datedInfo = coll.decHeader.datedInfo
            End If
        Else
            Dim mi As ringChain = myRingchain()
            If mi.dated Then
                If parameters.p_plotOldestToRight Then
                    datedInfo = mi.yearDated & " - " & mi.yearDated - mi.years + 1
                Else
                    datedInfo = mi.yearDated - mi.years + 1 & " - " & mi.yearDated
                End If
            End If
            mi = Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns the Integer default 0 when the data is undated, the collection has no header, or the
    ''' form is neither a sample nor a collection. EndYear follows the same rule.
    ''' </summary>
    Public Function StartYear() As Integer
        If isFrmCollection Then
            Dim coll As dendroCollection = myCollection()
            If coll.dated And Not coll.decHeader Is Nothing Then
                StartYear = coll.decHeader.firstYear
            End If
        ElseIf isFrmSample Then
            Dim mi As ringChain = myRingchain()
            If mi.dated Then
                StartYear = mi.yearDated - mi.years + 1
            End If
            mi = Nothing
        End If
    End Function

    Public Function EndYear() As Integer
        If isFrmCollection Then
            Dim coll As dendroCollection = myCollection()
            If coll.dated And Not coll.decHeader Is Nothing Then
                EndYear = coll.decHeader.endYear
            End If
        ElseIf isFrmSample Then
            Dim mi As ringChain = myRingchain()
            If mi.dated Then
                EndYear = mi.yearDated
            End If
            mi = Nothing
        End If
    End Function

    ''' <summary>
    ''' Gives the length as text. For a collection it is endYear - firstYear + 1, so 1800 to 1850
    ''' gives "51". It is an empty string when no collection or header exists.
    ''' </summary>
    Public Function length() As String
        length = ""
        Dim collection As dendroCollection
        Dim ring As ringChain

        If isFrmCollection Then
            collection = myCollection()
            If Not collection Is Nothing AndAlso Not collection.decHeader Is Nothing Then
                length = (collection.decHeader.endYear - collection.decHeader.firstYear() + 1).ToString
            End If
        ElseIf isFrmSample AndAlso Not frm Is Nothing Then
            ' Casts frm directly instead of calling myRingchain, after checking both the sample
            ' flag and that frm exists.
            ring = CType(frm, frmSample).myRingchain
            If Not ring Is Nothing Then
                ' A sample with no rings counted falls back to the dWn value as its length.
                If ring.rings > 0 Then
                    length = ring.rings.ToString
                Else
                    length = ring.dWn.ToString
                End If

            End If

        End If

    End Function


    Public Sub updateMyNameInWindowsList()
        frmWindows.upd_Caption(Me)
    End Sub

    ''' <summary>
    ''' Passes the resize to the concrete form type and does nothing when neither flag is set.
    ''' </summary>
    Public Sub form_Resize()
        If isFrmCollection Then
            CType(frm, frmCollection).Form_Resize()
        ElseIf isFrmSample Then
            CType(frm, frmSample).Form_Resize()
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for any form not flagged as a sample, so callers must check the flags or
    ''' test for Nothing.
    ''' </summary>
    Public Function myRingchain() As ringChain
        If isFrmSample Then
            Return CType(frm, frmSample).myRingchain
        Else
            Return Nothing
        End If
    End Function

    Public Function myCollection() As dendroCollection
        If isFrmCollection Then
            Return CType(frm, frmCollection).myCollection
        Else
            Return Nothing
        End If
    End Function

    Public Overridable Function fullFilename() As String
        'OVERRIDDEN
        Return ""
    End Function

    Public Overridable Function fileNameNoPath() As String
        'OVERRIDDEN
        Return ""
    End Function

    Public Overridable Function path() As String
        'OVERRIDDEN
        Return ""
    End Function
    Public Overridable Property aliasName As String
        'OVERRIDDEN
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Overridable Function comment() As String
        'OVERRIDDEN
        Return ""
    End Function

    Public Function Text() As String
        Return frm.Text
    End Function

    ''' <summary>
    ''' The Boolean argument is not read; what matters is the flags. A sample gives the collection
    ''' it was opened from.
    ''' </summary>
    Public Function myCollection(ByVal forSamplesAndCollections As Boolean) As dendroCollection
        If isFrmCollection Then
            Return CType(frm, frmCollection).myCollection
        ElseIf isFrmSample Then
            Return CType(frm, frmSample).myRingchain.openedFromCollection
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' The getter is True only for a collection form whose fileType is FILTYPE and whose checking
    ''' flag is set. The setter can only turn the flag on; it is turned off only by setting unSaved
    ''' to False.
    ''' </summary>
    Public Property checkingUnSaved As Boolean
        Get
            Return (isFrmCollection AndAlso
                    fileType = treelib.fileTypeT.FILTYPE) And
                    (isCheckingUnsaved = True)
        End Get
        Set(ByVal value As Boolean)
            If value Then
                isCheckingUnsaved = True
            End If
        End Set
    End Property

    Public Function unsavedData() As Boolean
        Return isUnSaved
    End Function

    Public Property unSaved As Boolean
        Get
            ' Reports dirty state as either a real unsaved edit or a pending check.
            If isUnSaved OrElse checkingUnSaved Then Return True
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' Marking the data dirty clears the original-format flag, so that format is no longer
            ' taken over on write. Marking it clean resets all three unsaved flags.
            If value Then
                isUnSaved = True
                _asReadFromOriginalFile = False
            Else
                isUnSaved = False
                isUnsavedBlock = False
                isCheckingUnsaved = False
            End If
            'Update Caption
            frmWindows.upd_Caption(Me)
            If isFrmSample Then
                CType(frm, frmSample).upd_Caption()
            ElseIf isFrmCollection Then
                CType(frm, frmCollection).upd_Caption()
            End If
            'update Menues
            mdiDendro.enableMenues()
        End Set
    End Property

    Private isUnsavedBlock As Boolean
    ''' <summary>
    ''' A separate flag that only the unSaved = False path resets besides its own setter.
    ''' </summary>
    Public Property unSavedBlock As Boolean
        Get
            Return isUnsavedBlock
        End Get
        Set(ByVal value As Boolean)
            isUnsavedBlock = value
        End Set
    End Property

    Private _asReadFromOriginalFile As Boolean = False
    Public Property asReadFromOriginalRwlOrFhFile As Boolean 'When writing an rwl file, the format to overtake is stored here
        Get
            Return _asReadFromOriginalFile
        End Get
        Set(ByVal value As Boolean)
            _asReadFromOriginalFile = value
        End Set
    End Property



End Class


Class formInfoCollection
    Inherits formInfoClass


    ''' <summary>
    ''' Every member reads from myCollection(); path and the aliasName getter return an empty string
    ''' when no collection exists.
    ''' </summary>
    Public Overrides Function fullFilename() As String
        Return myCollection().fullFileName
    End Function

    Public Overrides Function fileNameNoPath() As String
        Return myCollection().fileNameNoPath
    End Function

    Public Overrides Function path() As String
        If Not myCollection() Is Nothing Then Return myCollection.path
        Return ""
    End Function


    Public Overrides Property aliasName As String
        Get
            If Not myCollection() Is Nothing Then Return myCollection.aliasName
            Return ""
        End Get
        Set(ByVal value As String)
            myCollection.aliasName = value
        End Set
    End Property


    ''' <summary>
    ''' Only the first line of the header comment is returned, through line1Of, and an empty string
    ''' when there is no collection or header.
    ''' </summary>
    Public Overrides Function comment() As String
        'OVERRIDDEN
        Dim coll As dendroCollection
        Dim commentLine As String = ""
        coll = myCollection()
        Dim firstLineOnly As Boolean = False
        If Not coll Is Nothing AndAlso Not coll.decHeader Is Nothing Then
            commentLine = line1Of(coll.decHeader.comment)
        End If
        Return commentLine
    End Function

End Class

''' <summary>
''' Reads every overridden member from the form's ring chain returned by myRingchain.
''' </summary>
Class formInfoSample
    Inherits formInfoClass

    Public Overrides Function fullFilename() As String
        Return myRingchain.fullFileName
    End Function

    Public Overrides Function fileNameNoPath() As String
        Return myRingchain.fileNameNoPath
    End Function


    Public Overrides Function path() As String
        Return myRingchain.path
    End Function

    Public Overrides Property aliasName As String
        Get
            Return myRingchain.aliasName
        End Get
        Set(ByVal value As String)
            myRingchain.aliasName = value
        End Set
    End Property


    ''' <summary>
    ''' Like the collection version, this returns the first line of the ring chain's header comment,
    ''' or an empty string when the chain or its header is absent.
    ''' </summary>
    Public Overrides Function comment() As String
        'OVERRIDDEN
        Dim ringChain As ringChain
        Dim commentLine As String = ""
        ringChain = myRingchain()
        Dim firstLineOnly As Boolean = False
        If Not ringChain Is Nothing AndAlso
           Not ringChain.decHeader Is Nothing Then
            commentLine = line1Of(ringChain.decHeader.comment)
        End If
        Return commentLine
    End Function


End Class
