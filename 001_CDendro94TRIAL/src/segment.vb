' Holds a year span and maps it to horizontal pixel bounds on a plot set up by a timeLinesRequest.
Option Explicit On 

Public Class segment
    Public segStartYear As Integer
    Public segEndYear As Integer
    Public leftPos As Integer
    Public rightPos As Integer
    Public Sub New(ByVal _segStartYear As Integer, ByVal _segEndYear As Integer)
        segStartYear = _segStartYear
        segEndYear = _segEndYear
    End Sub
    Sub calcStartEndPos(ByVal req As timeLinesRequest)
        With req
            leftPos = CInt(.sideMargin + (segStartYear - .minYearOfPlot) * .yearLength)
            ' The +1 puts the edge after the end year, so a one-year segment spans one yearLength.
            rightPos = CInt(.sideMargin + (segEndYear - .minYearOfPlot + 1) * .yearLength)
        End With
    End Sub
End Class
