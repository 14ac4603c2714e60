Option Strict On
Option Explicit On

''' <summary>
''' Handles special situations with extra rings between samples
''' so that in reality, the extra rings are hidden in the other tree
''' </summary>
''' 
Module extraRings


    ''' <summary>
    ''' The string passed to shiftInfo represents information on how much rings have been added
    ''' in different places (shift information)
    ''' </summary>
    Public Function shiftedBlockMatchValue(ByRef myRingchain As ringChain, _
                                    ByVal c1Ix As Integer, _
                                    ByRef refChain As ringChain, _
                                    ByVal c2Ix As Integer, _
                                    ByVal blockLng As Integer, _
                                    ByRef actualOverlap As Integer, _
                                    ByRef shiftInfo As String, _
                                    ByRef qObj As selectorDef.qualityOfPosT) As Single


        Dim extraPar As Integer


        Dim changed As Boolean = False
        Dim shiftingInfo() As Integer = Nothing
        Dim editedArr() As Single = Nothing


        Dim theSelector As selectorDef.selectorBase = myRingchain.sortBy_Selector
        Dim simpleVals As Single() = theSelector.arrayToMatch
        If qObj IsNot Nothing Then
            qObj.reInitialize()
        End If

        If getEditInfoForBetterMatch(simpleVals, _
                                      c1Ix, _
                                      blockLng, _
                                      myRingchain, _
                                      refChain, _
                                      c2Ix, _
                                      shiftingInfo) Then
            If createEditedArrayForBetterMatch(simpleVals, _
                                                  shiftingInfo, _
                                                  editedArr) Then
                shiftInfo = ""
                For i = 0 To shiftingInfo.Length - 1
                    ' One signed token per moved ring followed by two spaces, so {22, -31} gives
                    ' "+22  -31  ".
                    shiftInfo = shiftInfo & IIf(shiftingInfo(i) > 0, "+", "-").ToString & Math.Abs(shiftingInfo(i)).ToString & "  "
                Next i


                ' The selector takes indexes one lower than this module uses, hence c1Ix - 1 and
                ' c2Ix - 1.
                Dim tmp As Single = myRingchain.sortBy_Selector.qualityOfPos(editedArr, c1Ix - 1, refChain, c2Ix - 1, blockLng, extraPar, actualOverlap, qObj)
                If qObj IsNot Nothing Then
                    qObj.shiftingInfo = shiftInfo
                End If


                Return tmp
            End If
        End If

        ' Used when no shift was found or the edited array could not be built. Only the edited
        ' path stores shift text in qObj.
        Return myRingchain.sortBy_Selector.qualityOfPos(c1Ix - 1, refChain, c2Ix - 1, blockLng, extraPar, actualOverlap, qObj)
    End Function

    ''' <summary>
    ''' Splits the sample stretch into overlapping short blocks and picks, block by block, the shift
    ''' of -2..+2 rings against the reference that matches best. Returns True with one signed entry
    ''' per moved ring. Returns False when nothing moved, the total exceeds the limits, or an error
    ''' occurs.
    ''' </summary>
    Public Function getEditInfoForBetterMatch(ByRef arrSample() As Single, _
                                  ByVal sampleIx As Integer, _
                                  ByVal blockLng As Integer, _
                                  ByRef myRingchain As ringChain, _
                                  ByRef refChain As ringChain, _
                                  ByVal refIx As Integer, _
                                  ByRef shiftInfo() As Integer) As Boolean


        Dim found As Boolean = False
        Dim spotStart() As Integer = New Integer(0) {}
        Dim spotEnd() As Integer = New Integer(0) {}
        ' Any runtime error, including one raised inside the helpers, ends at err_ and returns
        ' False.
        On Error GoTo err_
        If Not findShiftBlocks(myRingchain, sampleIx, blockLng, spotStart, spotEnd) Then Exit Function

        ' Evaluate for every found block the number of extra rings ''''''''''''''''''''''
        Dim refIxFrame As Integer = refIx
        Dim totalNoOfRings As Integer = spotStart.Length
        Dim offset As Integer = 0
        Dim extraRings As Integer
        Dim actualOverlap As Integer
        Dim totalExtraRings As Integer = 0

        Dim shiftInf(20) As Object 'The integers in this array are negative if rings have been added in the shiftings
        Dim shiftInfPos As Integer = -1 'index in 'shiftInf'
        ' Starts at 1, so the first block keeps the caller's alignment and is never shifted.
        For i = 1 To totalNoOfRings - 1
            ' The caller's alignment is moved by the block's distance from sampleIx plus the rings
            ' already shifted in earlier blocks. refIx 100, sampleIx 10, spotStart 15 and offset 1
            ' give 106.
            refIxFrame = refIx + spotStart(i) - sampleIx + offset
            extraRings = findExtraRingsByShifting(myRingchain, _
                                                 spotStart(i), _
                                                 spotEnd(i), _
                                                 refChain, _
                                                 refIxFrame, _
                                                 actualOverlap)
            If extraRings <> 0 Then
                offset += extraRings
                totalExtraRings += Math.Abs(extraRings)
                ' Keeps the entries, one per moved ring, within the 21 slots of shiftInf.
                ' Exceeding it returns False through err_.
                If totalExtraRings > 20 Then GoTo err_
                shiftInfPos += 1
                ' Each moved ring gets one entry a quarter of the way into its block, signed like
                ' extraRings. "/" divides as Double and CInt rounds later, so block 20..29 gives
                ' 20 + 9/4 = 22.25, stored as 22.
                shiftInf(shiftInfPos) = Math.Sign(extraRings) * (spotStart(i) + (spotEnd(i) - spotStart(i)) / 4)
                If Math.Abs(extraRings) > 1 Then
                    shiftInfPos += 1 'refers to 'shiftInf'
                    ' A two-ring shift adds a second entry one ring further on (23 in the same
                    ' example), so the entry count always equals totalExtraRings.
                    shiftInf(shiftInfPos) = Math.Sign(extraRings) * (spotStart(i) + (spotEnd(i) - spotStart(i)) / 4 + 1)
                End If
            End If
        Next i

        '4 is used in the next line which is 5% of the traditional block length of 6 - seems
        'like a fair restriction
        If totalExtraRings > 4 Or totalExtraRings / blockLng > 0.05 Then Exit Function
        ' Both limits above have passed here. With blockLng 60 at most 3 rings are allowed (3/60 =
        ' 0.05), and below 20 rings every shift is rejected. No shift at all leaves found False.
        If shiftInfPos >= 0 Then
            ' Sized by totalExtraRings, which equals shiftInfPos + 1 because every moved ring has
            ' exactly one entry.
            ReDim shiftInfo(totalExtraRings - 1)
            For i = 0 To shiftInfPos
                shiftInfo(i) = CInt(shiftInf(i))
            Next i
            found = True
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        getEditInfoForBetterMatch = found

        Exit Function
err_:
    End Function

    'This function finds the best matching block of length blockLengthToCorrelate starting from ix in 
    'myRingchain (which must have a greater ring-length than ix + blockLengthToCorrelate - 1)
    'Return value is the array of indicies for startrings of the block and the index corresponding to
    'the end of the best matching block
    'NOTE! the arrays shold be Nothing bound when calling the function
    Private Function findShiftBlocks(ByRef myRingchain As ringChain, _
                                     ByRef startAt As Integer, _
                                     ByRef blockLngToCorr As Integer, _
                                     ByRef blockStart() As Integer, _
                                     ByRef blockEnd() As Integer) As Boolean
        Dim found As Boolean = False

        Dim blockStartTmp() As Integer
        Dim blockEndTmp() As Integer

        Dim blockLng As Integer = 0 'actual length of short blocks
        Dim halfBlockLng As Integer = 0
        myRingchain.frm.getBlockProperties(blockLng, halfBlockLng)
        ' Integer division: halfBlockLng 5 gives minRest 2.
        Dim minRest As Integer = halfBlockLng \ 2

        Dim dif As Integer
        Dim ei As Integer
        Dim sj As Integer
        Dim lastIx As Integer

        'maximum number of blocks is (length of longer chain) / (length of short block) + 1
        Dim maxNoOfBlocks As Integer = CInt((blockLngToCorr / halfBlockLng))
        ReDim blockStartTmp(maxNoOfBlocks)
        ReDim blockEndTmp(maxNoOfBlocks)
        Dim blockIx As Integer = -1
        Dim i As Integer = startAt

        lastIx = startAt + blockLngToCorr - 1 ' idx final block

        ' Blocks are blockLng long and start halfBlockLng apart. startAt 1, blockLngToCorr 54,
        ' blockLng 10 and halfBlockLng 5 give blocks 1-10, 6-15 ... 41-50, then the overshooting
        ' block is pulled back to 45-54.
        Dim j As Integer = Math.Min(i + blockLng - 1, lastIx)
        Do
            blockIx += 1
            blockStartTmp(blockIx) = i
            blockEndTmp(blockIx) = j
            If j = lastIx Then Exit Do
            i += halfBlockLng
            j += halfBlockLng
            dif = lastIx - j
            If dif >= 0 Then 'ok
                ' A tail of at most minRest rings joins the current block instead of starting
                ' another. With lastIx 52 and minRest 2, block 41-50 becomes 41-52.
                If dif <= minRest Then j = lastIx
            Else
                j = lastIx
                ' The last block keeps the full blockLng and ends exactly at lastIx, overlapping
                ' its predecessor more.
                i = lastIx - blockLng + 1
            End If
        Loop While j <= lastIx

        If blockIx >= 0 Then
            'block length should now be smaller or equal to length of long chain - nothing needs to be done if equal
            ReDim blockStart(blockIx)
            ReDim blockEnd(blockIx)
            For i = 0 To blockIx
                blockStart(i) = blockStartTmp(i)
                blockEnd(i) = blockEndTmp(i)
            Next i
            found = True
        End If

        findShiftBlocks = found

    End Function


    Private Function findExtraRingsByShifting(ByRef myRingChain As ringChain, _
                                          ByVal blockStart As Integer, _
                                          ByVal blockEnd As Integer, _
                                          ByRef refChain As ringChain, _
                                          ByRef ixInRef As Integer, _
                                          ByRef actualOverlap As Integer) As Integer
        'The function returns the best matching number of extra rings in the shift
        ' it is positive if the extra rings were added in myRingchain, negative if they were added
        ' in refChain
        'NOTA BENE: Change code here if the number of tried combinations is changed
        Dim i As Integer
        Dim extraPar As Integer
        Dim blockLng As Integer = blockEnd - blockStart + 1

        ' Slot k holds the match with the reference start moved k - 2 rings from the unshifted
        ' position ixInRef - 1, so slot 2 is the unshifted match.
        Dim corrArr(4) As Single

        ' Static, so one instance serves every call. It is reinitialized once per call, not
        ' between the five trials.
        Static theQuality_ As New selectorDef.qualityOfPosT
        Dim theSelector As selectorDef.selectorBase = myRingChain.sortBy_Selector
        theQuality_.reInitialize()
        ' Each trial runs only if the shifted block still ends within refChain.maxCorrLng, and a
        ' skipped slot stays 0. For ixInRef 100 and blockLng 10 this shift needs 100 - 2 + 9 = 107
        ' <= maxCorrLng.
        If ixInRef - 2 + blockLng - 1 <= refChain.maxCorrLng Then

            theSelector.qualityOfPos(blockStart - 1, _
                                     refChain, _
                                     ixInRef - 3, _
                                     blockLng, _
                                     extraPar, _
                                     actualOverlap, _
                                     theQuality_)
            corrArr(0) = theSelector.qualityOfSideMatch(theQuality_, -2, blockLng)

        End If

        If ixInRef - 1 + blockLng - 1 <= refChain.maxCorrLng Then

            theSelector.qualityOfPos(blockStart - 1, _
                                     refChain, _
                                     ixInRef - 2, _
                                     blockLng, _
                                     extraPar, _
                                     actualOverlap, _
                                     theQuality_)
            corrArr(1) = theSelector.qualityOfSideMatch(theQuality_, -1, blockLng)

        End If

        '(corr as it should have been)
        If ixInRef + 1 + blockLng - 1 <= refChain.maxCorrLng Then

            theSelector.qualityOfPos(blockStart - 1, _
                                     refChain, _
                                     ixInRef, _
                                     blockLng, _
                                     extraPar, _
                                     actualOverlap, _
                                     theQuality_)
            corrArr(3) = theSelector.qualityOfSideMatch(theQuality_, +1, blockLng)
        End If

        If ixInRef + 2 + blockLng - 1 <= refChain.maxCorrLng Then

            theSelector.qualityOfPos(blockStart - 1, _
                                     refChain, _
                                     ixInRef + 1, _
                                     blockLng, _
                                     extraPar, _
                                     actualOverlap, _
                                     theQuality_)
            corrArr(4) = theSelector.qualityOfSideMatch(theQuality_, +2, blockLng)

        End If

        If ixInRef + blockLng - 1 <= refChain.maxCorrLng Then
            corrArr(2) = theSelector.qualityOfPos(blockStart - 1, _
                                             refChain, _
                                             ixInRef - 1, _
                                             blockLng, _
                                             extraPar, _
                                             actualOverlap, _
                                             theQuality_)

        End If

        Dim qMax As Single = -1
        Dim ixMax As Integer = 2
        ' Strict > keeps the first highest slot, so ties go to the more negative shift. Skipped
        ' slots take part with their 0.
        For i = 0 To 4
            If corrArr(i) > qMax Then
                qMax = corrArr(i)
                ixMax = i
            End If
        Next i

        ' Maps slots 0..4 to shifts -2..+2.
        Return ixMax - 2
    End Function


    ''' <summary>
    ''' Parses the words of editInfo as integers for the Integer overload. An empty string gives an
    ''' empty array and so False, as does any word CInt cannot convert.
    ''' </summary>
    Public Function createEditedArrayForBetterMatch(ByRef arrSample() As Single, ByRef editInfo As String, ByRef newArr() As Single) As Boolean
        On Error GoTo err_
        Dim w As String
        Dim ix As Integer = 1
        Dim len As Integer = 0
        Dim nw As Integer
        editInfo = Trim(editInfo)
        ' This first pass only counts words, so infoIntArr can be sized before the second pass
        ' fills it.
        While ix <= editInfo.Length
            w = getword(editInfo, ix)
            If w = "" Then Exit While
            len += 1
        End While

        Dim infoIntArr(len - 1) As Integer ' während edit postitive = Zuwachs, negative = Abnahme

        ix = 1
        nw = 0
        While ix <= editInfo.Length
            w = getword(editInfo, ix)
            If w = "" Then Exit While
            infoIntArr(nw) = CInt(w)
            nw += 1
        End While

        createEditedArrayForBetterMatch = createEditedArrayForBetterMatch(arrSample, infoIntArr, newArr)

        Exit Function
err_:
    End Function

    Public Function createEditedArrayForBetterMatch(ByRef arrSample() As Single, ByRef editInfo() As Integer, ByRef newArr() As Single) As Boolean
        'newArr = arrSample(oldOsI + startPos to oldOsI + endPos + sum(editInfo)
        ' editinfo contains entries which are positive numbers (extra rings) or negative (missing rings)
        ' the number itself describes the number of extra or missing rings
        ' example: [0]=+1   -> A ring has been added after the first ring compared to the real chain
        '          [1]=-1   -> a ring has been removed after the second ring compared to the ideal chain
        ' entries arr[1], arr[2], ...arr[n] contain the information after how many rings a ring has been
        ' added or removed
        ' example:  e=[1, -1, 3, 5, 6, 7] means e[0]=1 the first ring has been added, then e[1]=-1 another
        ' ring has been removed, then e[2]=3 -> a ring has been removed (or added)
        ' after e[3]=5 -> +1 ring (in real chain) after R5
        ' after e[4]=6  ->  a ring has been removed (or added) after R6
        ' after R7 -> 1 ring added (or removed)         

        If editInfo Is Nothing OrElse editInfo.Length = 0 Then Exit Function
        Dim incLng As Integer = 0
        Dim i As Integer

        ' Each entry changes the length by exactly one ring whatever its magnitude. A 0 entry
        ' leaves it unchanged.
        For i = 0 To editInfo.Length - 1
            If editInfo(i) > 0 Then
                incLng += 1
            ElseIf editInfo(i) < 0 Then
                incLng -= 1
            End If
        Next i

        Dim newLng As Integer = arrSample.Length + incLng
        Dim newEI As Integer = newLng - 1
        Dim oldEI As Integer = arrSample.Length - 1

        ReDim newArr(newLng - 1)

        Dim oIx As Integer = 0 'old Index Sample
        Dim nIx As Integer = 0 ' new index
        Dim eiIx As Integer = 0 ' index of edit array
        Dim eiEI As Integer = editInfo.Length - 1
        Dim nexNoOfEl As Integer
        While nIx <= newEI And oIx <= oldEI And eiIx <= eiEI

            nexNoOfEl = editInfo(eiIx)
            eiIx += 1
            ' Entries must ascend by absolute value and stay within arrSample.Length, since old
            ' values are copied until oIx reaches the entry. For length 10 and {3, -6}: old 0..2
            ' are copied, 0 is inserted at new 3, old 3..5 go to new 4..6, old 6 is dropped, and
            ' old 7..9 fill new 7..9.
            While oIx < Math.Abs(nexNoOfEl)
                newArr(nIx) = arrSample(oIx)
                nIx += 1
                oIx += 1
            End While

            Select Case nexNoOfEl
                Case Is > 0
                    ' An added ring is filled with 0.
                    newArr(nIx) = 0
                    nIx += 1
                Case Is < 0
                    ' A missing ring drops one old value.
                    oIx += 1
                Case Else
            End Select

        End While

        ' Copies the values after the last edit.
        While nIx <= newEI And oIx <= oldEI
            newArr(nIx) = arrSample(oIx)
            nIx += 1
            oIx += 1
        End While

        createEditedArrayForBetterMatch = True

    End Function

End Module
