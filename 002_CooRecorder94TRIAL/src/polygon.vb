' Holds one named polygon of image points that is filled from key/value pairs. setAttribute with
' "count" must come first, because it sizes the point array that setupPolygon fills by 1-based
' point number. Index accessors are 0-based and return 0 or False out of range. rect computes the
' bounding box once and caches it; lowRect and highRect split that box along its longer side.
Option Strict Off
Option Explicit On
Public Class polygon

	'one polygon which consists of points with x/y coordinates in some image
	Private nameTxt As String
	''' <summary>
	''' setAttribute keeps this lower-case copy of the id in step with nameTxt.
	''' </summary>
	Private nameLCaseTxt As String
	''' <summary>
	''' Stays Nothing until a "count" attribute sizes it to pPoints points.
	''' </summary>
	Private p() As Point
	Private pPoints As Integer
	
	Private aRect As Rectangle
	Private aRectSet As Boolean


	Public ReadOnly Property name() As String
		Get
			name = nameTxt
		End Get
	End Property

	Public ReadOnly Property nameLCase() As String
		Get
			nameLCase = nameLCaseTxt
		End Get
	End Property

	Public ReadOnly Property points() As Integer
		Get
			points = pPoints
		End Get
	End Property

    ''' <summary>
    ''' Returns the internal array itself, so changes made through it alter the polygon but not a
    ''' rect already cached.
    ''' </summary>
    Public ReadOnly Property fullPolygon() As Point()
        Get
            fullPolygon = p
        End Get
    End Property

	''' <summary>
	''' Indexes from 0; an index out of range returns 0.
	''' </summary>
	Default Public ReadOnly Property pX(ByVal pointIx As Integer) As Integer
		Get
			If pointIx >= 0 And pointIx < points() Then
				pX = p(pointIx).X
			End If
		End Get
	End Property

    Public ReadOnly Property pY(ByVal pointIx As Integer) As Integer
        Get
            If pointIx >= 0 And pointIx < points() Then
                pY = p(pointIx).Y
            End If
        End Get
    End Property

    ''' <summary>
    ''' An index out of range returns False and leaves x and y unchanged.
    ''' </summary>
    Function xy(ByVal pointIx As Integer, ByRef x As Integer, ByRef y As Integer) As Boolean
        If pointIx >= 0 And pointIx < points() Then
            x = p(pointIx).X
            y = p(pointIx).Y
            Return True
        End If
    End Function

    ''' <summary>
    ''' Copies the inclusive range startIx..endIx with no bounds check. Example: (2, 4) returns
    ''' p(2), p(3) and p(4).
    ''' </summary>
    Public ReadOnly Property segment(ByVal startIx As Integer, ByVal endIx As Integer) As Point()
        Get
            Dim segmP(endIx - startIx) As Point
            Dim ssegmIx As Integer
            Dim cIx As Integer
            ssegmIx = 0
            For cIx = startIx To endIx
                segmP(ssegmIx) = p(cIx)
                ssegmIx = ssegmIx + 1
            Next cIx

            segment = segmP
        End Get
    End Property


	Function setAttribute(ByVal key As String, ByVal value As String) As Boolean

		' Keys are compared case-insensitively, and unknown keys return False. "count" reallocates
		' every point to (0,0); a non-numeric count raises a conversion error to the caller.
		Select Case LCase(key)

			Case "id"
				nameTxt = value
				nameLCaseTxt = LCase(nameTxt)
				setAttribute = True

			Case "count"
				pPoints = CInt(value)
				ReDim p(pPoints - 1)

				setAttribute = True

		End Select


	End Function


	''' <summary>
	''' Here the keys "x" and "y" are case-sensitive. A point number of 0, an array not yet sized,
	''' or a bad value ends in errHand and returns False.
	''' </summary>
	Function setupPolygon(ByVal pointNumb As Integer, ByVal key As String, ByVal value As String) As Boolean

		On Error GoTo errHand

		If pointNumb <= points Then
			If key = "x" Then
				p(pointNumb - 1).X = CInt(value)
				setupPolygon = True
			ElseIf key = "y" Then
				p(pointNumb - 1).Y = CInt(value)
				setupPolygon = True
			End If
		End If

ext:
		Exit Function
errHand:
		Resume ext

	End Function


	Function isFilledUp(ByVal lastPointNumb As Integer) As Boolean

		isFilledUp = (lastPointNumb = pPoints)

	End Function

	''' <summary>
	''' Computed on the first read and never recomputed. A single point (5,7) gives the rectangle
	''' (5, 7, 11, 11).
	''' </summary>
	Public ReadOnly Property rect() As Rectangle
		'get smallest surrounding rectangle with vertical or horizontal sides
		Get
			If aRectSet = False Then
				Dim i As Integer
                Dim xMin, yMin, xMax, yMax As Integer
                Dim maxIx As Integer

				Dim hRect As New Rectangle

				maxIx = points() - 1


                xMin = p(0).X
                yMin = p(0).Y
				
                xMax = xMin
                yMax = yMin
                If points() < 2 Then
                    xMax += 10
                    yMax += 10
                End If

                For i = 1 To maxIx
                    xMin = Math.Min(xMin, p(i).X)
                    yMin = Math.Min(yMin, p(i).Y)
                    xMax = Math.Max(xMax, p(i).X)
                    yMax = Math.Max(yMax, p(i).Y)

                Next i

                With aRect
                    .X = xMin
                    .Y = yMin
                    .Width = xMax - xMin + 1
                    .Height = yMax - yMin + 1
                End With


				aRectSet = True
			End If

			rect = aRect

		End Get
	End Property

	''' <summary>
	''' For a lowPart in [0,1), keeps that fraction of the longer side: the left part of a wide box
	''' or the bottom part of a tall one. Example: a width of 100 and 0.3 give a width of 30 at the
	''' same X.
	''' </summary>
	Public ReadOnly Property lowRect(ByVal lowPart As Double) As Rectangle
		Get
			Dim myRect As Rectangle
			Dim oldY As Integer
			If lowPart < 1 And lowPart >= 0 Then
				myRect = rect()
				If myRect.Width >= myRect.Height Then
					myRect.Width = CInt(CDbl(myRect.Width) * lowPart)
				Else
					oldY = myRect.Y + myRect.Height
					myRect.Height = CInt(CDbl(myRect.Height) * lowPart)
					myRect.Y = oldY - myRect.Height
				End If
				lowRect = myRect
			Else
				lowRect = rect()
			End If
		End Get
	End Property

	''' <summary>
	''' Returns the complement of lowRect: the right part of a wide box or the top part of a tall
	''' one. Example: a width of 100 and 0.3 give a width of 70 with X moved by 30. A lowPart
	''' outside [0,1] returns the whole rectangle.
	''' </summary>
	Public ReadOnly Property highRect(ByVal lowPart As Double) As Rectangle
		Get
			Dim myRect As Rectangle
			Dim oldX As Integer
			If lowPart <= 1 And lowPart >= 0 Then
				myRect = rect()
				If myRect.Width >= myRect.Height Then
					'the part which is NOT in low rectangle
					oldX = myRect.X + myRect.Width
					myRect.Width = myRect.Width - CInt(CDbl(myRect.Width) * lowPart)
					myRect.X = oldX - myRect.Width
				Else
					'the part which is NOT in low rectangle
					myRect.Height = myRect.Height - CInt(CDbl(myRect.Height) * lowPart)
				End If
				highRect = myRect
			Else
				highRect = rect()
			End If
		End Get
	End Property

End Class
