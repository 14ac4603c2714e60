''' <summary>
''' Least-squares polynomial of a given order. Points are collected with XYAdd; RegVal evaluates
''' the fitted polynomial, refitting first when points were added since the last fit.
''' Used by the calibration curves here and by part 001 (corridor, detrending).
''' </summary>
Public Class RegressionObject
    Private _order As Integer
    Private xs As New List(Of Double)
    Private ys As New List(Of Double)
    Private coef() As Double = {0}
    Private fitted As Boolean = False
    Private xMid As Double = 0
    Private xHalf As Double = 1

    Public Sub New(ByVal order As Integer)
        _order = Math.Max(0, order)
    End Sub

    Public Sub XYAdd(ByVal x As Double, ByVal y As Double)
        xs.Add(x)
        ys.Add(y)
        fitted = False
    End Sub

    Public Function RegVal(ByVal x As Double) As Double
        Dim t, v As Double
        If Not fitted Then fit()
        t = (x - xMid) / xHalf
        For i As Integer = coef.Length - 1 To 0 Step -1
            v = v * t + coef(i)
        Next
        Return v
    End Function

    Private Sub fit()
        Dim n As Integer = xs.Count
        Dim xMin, xMax As Double
        Dim m As Integer
        fitted = True
        If n = 0 Then coef = New Double() {0} : Return
        xMin = xs.Min : xMax = xs.Max
        ' x is mapped onto -1..1 so that the normal equations of higher orders stay well conditioned
        xMid = (xMin + xMax) / 2
        xHalf = If(xMax > xMin, (xMax - xMin) / 2, 1)
        ' no higher order than the points can carry
        m = Math.Min(_order, xs.Distinct.Count - 1) + 1
        Do
            coef = solveNormalEquations(m)
            m -= 1
        Loop While coef Is Nothing
    End Sub

    Private Function solveNormalEquations(ByVal m As Integer) As Double()
        Dim a(m - 1, m) As Double
        Dim p(2 * m - 2) As Double
        Dim t, pw, f, tmp As Double
        Dim best As Integer
        Dim c(m - 1) As Double
        For k As Integer = 0 To xs.Count - 1
            t = (xs(k) - xMid) / xHalf
            pw = 1
            For j As Integer = 0 To 2 * m - 2
                p(j) = pw
                pw *= t
            Next
            For r As Integer = 0 To m - 1
                For j As Integer = 0 To m - 1
                    a(r, j) += p(r + j)
                Next
                a(r, m) += p(r) * ys(k)
            Next
        Next
        ' Gauss elimination with partial pivoting
        For col As Integer = 0 To m - 1
            best = col
            For r As Integer = col + 1 To m - 1
                If Math.Abs(a(r, col)) > Math.Abs(a(best, col)) Then best = r
            Next
            If Math.Abs(a(best, col)) < 0.000000000001 * xs.Count Then
                If m = 1 Then Return New Double() {0}
                Return Nothing
            End If
            For j As Integer = 0 To m
                tmp = a(col, j) : a(col, j) = a(best, j) : a(best, j) = tmp
            Next
            For r As Integer = 0 To m - 1
                If r <> col Then
                    f = a(r, col) / a(col, col)
                    For j As Integer = col To m
                        a(r, j) -= f * a(col, j)
                    Next
                End If
            Next
        Next
        For r As Integer = 0 To m - 1
            c(r) = a(r, m) / a(r, r)
        Next
        Return c
    End Function
End Class
