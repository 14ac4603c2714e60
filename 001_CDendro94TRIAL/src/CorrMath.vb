''' <summary>
''' Computes similarity scores between two Single series compared from possibly different start
''' indices: a Pearson correlation, a lag 1 autocorrelation built on it, a direction-agreement score
''' and the usable overlap length. Each one first passes its indices and length through
''' getArrayDataForCorr, which shifts negative starts up to 1, trims the block to what both arrays
''' hold and rejects blocks under 4. That helper can also build a mask of positions where either
''' series is zero, and the loops then skip those positions as missing data.
''' </summary>
Friend Module CorrMath

    ''' <summary>
    ''' Clamps a comparison block in place: ix1, ix2 and actualBlockOverlap are passed by reference,
    ''' so callers continue from the adjusted values. It returns False with overlap 0 when nothing
    ''' usable remains, and a runtime error that jumps to L0 also yields False.
    ''' </summary>
    Private Function getArrayDataForCorr(ByRef arr1() As Single,
                                         ByRef arr2() As Single,
                                         ByRef ix1 As Integer,
                                         ByRef ix2 As Integer,
                                         ByRef actualBlockOverlap As Integer,
                                         ByRef zeroArr1() As Boolean) As Boolean
        On Error GoTo L0

        If arr1 Is Nothing Or arr2 Is Nothing Then Return False

        Dim usedLng As Integer
        Dim indent As Integer
        Dim mostNegIx As Integer

        usedLng = actualBlockOverlap


        ' Both starts move up by the same amount so the element pairing is kept, and the length
        ' shrinks by that amount: ix1 = -2, ix2 = 5 with length 10 becomes ix1 = 1, ix2 = 8 with
        ' length 7.
        mostNegIx = Math.Min(ix1, ix2)
        If mostNegIx < 1 Then
            indent = 1 - mostNegIx
            ix1 += indent
            ix2 += indent

            usedLng += mostNegIx - 1
        End If

        Dim operLng As Integer

        operLng = Math.Min(arr1.Length - ix1, arr2.Length - ix2)

        usedLng = Math.Min(usedLng, operLng)
        If usedLng < 1 Then
            actualBlockOverlap = 0
            Return False
        End If

        Dim mostPositiveIx As Integer = ix1 + usedLng - 1

        ' Callers pass an empty array to get the mask and Nothing to skip it. The mask is
        ' reallocated to arr1's length, indexed by arr1 positions, and set true where either
        ' paired value is 0.
        If zeroArr1 IsNot Nothing Then
            Dim ix1_, ix2_ As Integer
            Dim zeroCount_ As Integer = 0
            ReDim zeroArr1(arr1.Length - 1)

            ix1_ = ix1 : ix2_ = ix2

            For ix1_ = ix1 To mostPositiveIx
                If arr1(ix1_) = 0 Or arr2(ix2_) = 0 Then
                    zeroArr1(ix1_) = True
                    zeroCount_ += 1
                End If
                ix2_ += 1
            Next ix1_

        End If

        If usedLng < 4 Then
            actualBlockOverlap = 0
            Return False
        End If

        actualBlockOverlap = usedLng
        Return True
L0:
    End Function

    Function autoCorr1(ByRef arr1() As Single, arrLng As Integer) As Single
        'calculation of lag 1 autocorrelation

        Dim actualBlockLng_ As Integer = 0
        Dim actualBlockOverlap_ As Integer = 0

        ' Compares the array from index 1 with itself from index 2, so each value is paired with
        ' the next over arrLng - 1 positions.
        Return PearsonCorrCoff(arr1, arr1, 1, 2, arrLng - 1, actualBlockLng_, actualBlockOverlap_)

    End Function

    Function getOverlap(ByRef arr1() As Single, ByRef arr2() As Single, ix1 As Integer, ix2 As Integer, maxLng As Integer) As Integer

        Dim usedLng As Integer = 0

        ' maxLng is a local copy passed by reference, so afterwards it holds the clamped length; 0
        ' means fewer than 4 usable positions.
        If Not getArrayDataForCorr(arr1, arr2, ix1, ix2, maxLng, Nothing) Then Return 0

        Return maxLng

    End Function

    Function PearsonCorrCoff(ByRef arr1() As Single, ByRef arr2() As Single,
                           ix1 As Integer, ix2 As Integer,
                           maxLng As Integer,
                           ByRef actualBlockLng As Integer,
                           ByRef actualOverlap As Integer) As Single

        Dim usedLng As Integer
        usedLng = maxLng

        Dim diff1 As Single
        Dim diff2 As Single

        Dim sum1 As Single
        Dim sum2 As Single

        Dim ixArr1 As Integer
        Dim ixArr2 As Integer
        Dim sumProduct As Single
        Dim mean1 As Single
        Dim mean2 As Single

        Dim stdDev1 As Single
        Dim stdDev2 As Single
        Dim zeroArr1() As Boolean = New Boolean() {}

        actualOverlap = 0

        If Not getArrayDataForCorr(arr1, arr2, ix1, ix2, usedLng, zeroArr1) Then Return 0

        Dim ixMostPositive As Integer = ix1 + usedLng - 1

        'calc means
        ixArr1 = ix1 : ixArr2 = ix2 : ixArr2 = ix2
        Dim acc_Number As Integer = 0

        For ixArr1 = ix1 To ixMostPositive
            If Not zeroArr1(ixArr1) Then
                mean1 += arr1(ixArr1)
                mean2 += arr2(ixArr2)
                acc_Number += 1
            End If
            ixArr2 += 1
        Next ixArr1

        If acc_Number < 2 Then
            actualOverlap = 0
            Return 0
        End If

        mean1 /= acc_Number
        mean2 /= acc_Number

        'calculate correlation coff
        ixArr2 = ix2

        For ixArr1 = ix1 To ixMostPositive
            If Not zeroArr1(ixArr1) Then
                diff1 = arr1(ixArr1) - mean1
                diff2 = arr2(ixArr2) - mean2
                sum1 += diff1 * diff1
                sum2 += diff2 * diff2
            End If
            ixArr2 += 1
        Next

        '2013-10-06
        stdDev1 = CSng(Math.Sqrt(sum1 / acc_Number))
        stdDev2 = CSng(Math.Sqrt(sum2 / acc_Number))

        ' Both deviations and the product sum are divided by the same pair count, which gives the
        ' ordinary Pearson r. A constant series returns 0 with actualOverlap still 0.
        If stdDev1 = 0 Or stdDev2 = 0 Then Return 0

        'from here on all usedLng are ok data

        sumProduct = 0

        ixArr2 = ix2

        For ixArr1 = ix1 To ixMostPositive
            If Not zeroArr1(ixArr1) Then
                sumProduct += (arr1(ixArr1) - mean1) * (arr2(ixArr2) - mean2)
            End If
            ixArr2 += 1
        Next ixArr1
        ' Example: 1,2,3,4 against 2,4,6,8 gives means 2.5 and 5, deviations 1.118 and 2.236 and a
        ' product sum of 10, so r = 10 / 4 / 2.5 = 1.
        PearsonCorrCoff = sumProduct / acc_Number / (stdDev1 * stdDev2)


        actualOverlap = acc_Number
        actualBlockLng = usedLng
        Return PearsonCorrCoff

    End Function

    ''' <summary>
    ''' Gives 0.5 when the series falls from ix to ix + 1, -0.5 when it rises and 0 when it is
    ''' level; indices outside 1 to Length - 2 and errors also give 0.
    ''' </summary>
    Private Function GLKDelta(ByRef arr() As Single, ByRef ix As Integer) As Single
        On Error GoTo L0

        If (ix > 0 And ix < arr.Length - 1) Then
            Dim dX As Single
            dX = arr(ix) - arr(ix + 1)
            GLKDelta = Math.Sign(dX) * 0.5
        End If

L0:
    End Function


    ''' <summary>
    ''' Each interval adds |delta1 - delta2|, which is 0 when both series move the same way, 1 when
    ''' they move oppositely and 0.5 when one is level. The result is 1 minus the mean, so 1 means
    ''' full agreement; if no interval is counted, it returns 1.
    ''' </summary>
    Public Function gleichLaufigkeit(ByRef arr1() As Single, ByRef arr2() As Single,
                                   ix1 As Integer, ix2 As Integer,
                                   maxLng As Integer,
                                   ByRef actualBlockLng As Integer,
                                   ByRef actualOverlap As Integer) As Single
        ' only where there is no zero

        Dim usedLng As Integer
        Dim lng As Integer
        Dim ixArr2 As Integer
        Dim arr1Max As Object
        Dim arr2Max As Object
        Dim maxIx As Integer
        Dim interCorrGLK As Single


        Dim zeroArr1() As Boolean = New Boolean() {}

        usedLng = maxLng

        actualOverlap = 0

        If Not getArrayDataForCorr(arr1, arr2, ix1, ix2, usedLng, zeroArr1) Then Return 0

        arr1Max = arr1.Length - 1
        arr2Max = arr2.Length - 1

        interCorrGLK = 0

        ixArr2 = ix2

        'take the same block on both series and check that are not perm in tidtabellen(0)

        maxIx = ix1 + usedLng - 2


        ' Covers usedLng - 1 intervals, stops at the last element of either array and skips an
        ' interval if either end is masked.
        For lng = ix1 To maxIx
            If lng = arr1Max Or ixArr2 = arr2Max Then Exit For

            If Not zeroArr1(lng) And Not zeroArr1(lng + 1) Then
                interCorrGLK += Math.Abs(GLKDelta(arr1, lng) - GLKDelta(arr2, ixArr2))
                actualOverlap += 1
            End If

            ixArr2 += 1
        Next lng

        If actualOverlap > 0 Then
            interCorrGLK /= actualOverlap
        End If
        actualBlockLng = usedLng

        Return 1 - interCorrGLK

End Function


End Module
