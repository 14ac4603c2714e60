''' <summary>
''' Collects correlation hits per candidate year across the checked members of a collection and
''' reports the years with the most hits. setup must run first to size the arrays from the member
''' offsets and reference length. Each depositQuality call adds one qualifying hit and its TTest to
''' the slot for a year. overallBestYears then turns the sums into means once and lists up to seven
''' best years.
''' </summary>
Friend Class bestFind
    ''' <summary>
    ''' Set by the caller before each depositQuality call; it is subtracted from yearDated to place
    ''' the hit.
    ''' </summary>
    Public currentCollectionMemberOffset As Integer

    Private myCollection As dendroCollection

    ''' <summary>
    ''' Holds the TTest sums per slot until calcMeanValues turns them into means.
    ''' </summary>
    Private corrValue() As Double
    ''' <summary>
    ''' Hit count per slot; slot i stands for year highestPossibleYearEver - i.
    ''' </summary>
    Private corrValues() As Integer

    Private yearOfIndex0 As Integer

    Private refLng As Integer
    Private lowOffset As Integer
    Private calcDone As Boolean

    Private highestPossibleYearEver As Integer
    Private lowestPossibleYearEver As Integer

    Public Sub New()
        refLng = mdiDendro.refChain.dWn
        calcDone = False
    End Sub

    Public Sub setup(ByVal aCollection As dendroCollection)

        ' When dWn is zero, rings is used as the reference length.
        If refLng = 0 Then
            refLng = mdiDendro.refChain.rings
        End If

        lowOffset = 99999
        Dim highOffset As Integer = -9999

        myCollection = aCollection

        Dim i As Integer
        Dim checkWidth As Integer

        With myCollection
            For i = 1 To .actualMembers
                If .isChecked(i) Then
                    lowOffset = Math.Min(lowOffset, .members(i).offset)
                    highOffset = Math.Max(highOffset, .members(i).offset + .members(i).years)
                End If
            Next i

            If .dated Then
                ' Example: yearDated 2000, lowOffset 0, highOffset 100, refLng 500 gives 2500 down
                ' to 1400, so checkWidth 1101 and 1102 slots.
                highestPossibleYearEver = .yearDated - lowOffset + refLng
                lowestPossibleYearEver = .yearDated - highOffset - refLng
            Else
                highestPossibleYearEver = -lowOffset + refLng
                lowestPossibleYearEver = -highOffset - refLng
            End If
            ' One for each year ( + 1)
            ' With no checked member the arrays are left empty.
            checkWidth = Math.Max(highestPossibleYearEver - lowestPossibleYearEver + 1, -1)
        End With

        ReDim corrValue(checkWidth)
        ReDim corrValues(checkWidth)

    End Sub

    Private Sub calcMeanValues()
        ' The guard keeps the sums from being divided a second time on a later call.
        If calcDone Then Exit Sub

        Dim i As Integer

        For i = 0 To corrValues.Length - 1
            If corrValues(i) > 0 Then
                corrValue(i) = corrValue(i) / corrValues(i)
            End If
        Next
        calcDone = True
    End Sub

    Public Function overallBestYears() As String
        On Error GoTo L0
        calcMeanValues()

        Dim usingMaxValue As Double
        Dim usingMaxIndex As Integer
        Dim usingMean As Double
        Dim yearsUsed(corrValue.Length - 1) As Boolean

        Dim k As Integer
        Dim t As Integer
        Dim result As String

        result = ""
        ' Up to seven picks. Each pick is an unused slot with the most hits, and a tie goes to the
        ' higher mean.
        For t = 0 To 6
            usingMean = 0
            usingMaxValue = 0

            For k = 0 To corrValue.Length - 1
                If yearsUsed(k) = False Then
                    If corrValues(k) > usingMaxValue Then
                        usingMaxValue = corrValues(k)
                        usingMaxIndex = k
                        usingMean = corrValue(k)
                    ElseIf usingMaxValue > 0 Then
                        If corrValues(k) = usingMaxValue Then
                            If corrValue(k) > usingMean Then
                                usingMaxValue = corrValues(k)
                                usingMaxIndex = k
                                usingMean = corrValue(k)
                            End If
                        End If
                    End If
                End If

            Next k
            If usingMaxValue > 0 Then
                ' Reverses the slot mapping back into a year.
                result = result & (highestPossibleYearEver - usingMaxIndex).ToString _
                 & " (" & corrValues(usingMaxIndex).ToString & "/" & CRound(corrValue(usingMaxIndex), 2) & ")   "
                yearsUsed(usingMaxIndex) = True
            End If

        Next t

        If result <> "" Then result = "Overall best (matches/TTest-mean): " & result & vbNewLine

        Return result
L0:
        Return Nothing
    End Function


    Public Sub depositQuality(ByVal tmpQ As selectorDef.qualityOfPosT)
        On Error GoTo L0
        Dim TTestValue As Double
        Dim limCounter As Integer
        Dim workOffset As Integer

        With tmpQ
            TTestValue = .TTestWhenCalculated
            ' Only positions with an overlap over 30 and a TTest over 2.3 are counted.
            If .overlap > 30 And TTestValue > 2.3 Then

                workOffset = myCollection.yearDated - currentCollectionMemberOffset
                workOffset += .offsetInRef
                ' Example: yearDated 2000, member offset 10, offsetInRef 300 gives year 2290,
                ' which is slot 2500 - 2290 = 210.
                limCounter = highestPossibleYearEver - workOffset

                corrValue(limCounter) += TTestValue
                corrValues(limCounter) += 1

            End If
        End With
' Errors, such as a slot outside the arrays, are silently dropped here.
L0:
    End Sub
End Class
