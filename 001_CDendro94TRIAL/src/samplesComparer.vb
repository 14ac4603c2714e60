' Orders timelines objects for sorting by end year, start year or sample name, as chosen by flags
' of the request held since construction; equal keys fall back to sample length.
Option Explicit On

Friend Class samplesComparer
    Implements IComparer
    Private cmpReq As timeLinesRequest
    Public Sub New(ByVal _req As timeLinesRequest)
        cmpReq = _req
    End Sub
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim tlX, tlY As timelines
        Dim xSampleLength As Integer
        Dim ySampleLength As Integer
        Dim sampleLengthComparisonResult As Integer
        Dim nameComparisonResult As Integer

        tlX = CType(x, timelines)
        tlY = CType(y, timelines)


        ' Length counts both end years: 1801 to 1850 gives 50.
        xSampleLength = tlX.endYear - tlX.startYear + 1
        ySampleLength = tlY.endYear - tlY.startYear + 1
        sampleLengthComparisonResult = xSampleLength - ySampleLength
        nameComparisonResult = 0
        If cmpReq.sortByEndYear Then
            ' Later end years come first before any flip.
            nameComparisonResult = tlY.endYear - tlX.endYear
        ElseIf cmpReq.sortByStartYear Then
            nameComparisonResult = tlX.startYear - tlY.startYear
        Else
            ' Case-blind; a greater name yields -1, so without the descending flip names run Z to
            ' A.
            If UCase(tlX.sampleName) = UCase(tlY.sampleName) Then
                nameComparisonResult = 0
            ElseIf UCase(tlX.sampleName) > UCase(tlY.sampleName) Then
                nameComparisonResult = -1
            Else
                nameComparisonResult = 1
            End If
        End If

        'change the sign
        If cmpReq.descendingSort Then
            nameComparisonResult = -1 * nameComparisonResult
        End If

        ' Ties go to length, shorter first, untouched by the descending flip.
        If nameComparisonResult = 0 Then
            nameComparisonResult = sampleLengthComparisonResult
        End If
        Compare = nameComparisonResult
    End Function
End Class
