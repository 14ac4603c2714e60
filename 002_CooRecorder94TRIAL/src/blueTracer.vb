' Keeps a single module-level record of pickup-rectangle pixel positions and usage codes, and
' paints those pixels onto a bitmap in channel-specific colours. Each call to
' savePickupRectangleData first paints whatever the previous call stored, then stores the new
' points, so painting always lags one save behind. purgeAllPickupRectangleData paints any pending
' points, shrinks the buffers and redraws the image.
Option Strict On
Option Explicit On
Module blueTracer
    Private prevRectangleData As rectangleData
    Public Function usageColorFromCode(myCICollector As CICollector, usageCode As Byte) As System.Drawing.Color
        ' Code 0 maps to white on every channel, and so does a channel whose name starts with none
        ' of R, G, B or K.
        If usageCode = 0 Then Return Color.White
        ' Only the first letter of the channel name is tested.
        If myCICollector.channel.StartsWith("R") Then
            Select Case usageCode
                Case 1 : Return Color.LightPink
                Case 2 : Return Color.Red
                Case 3 : Return Color.Yellow
            End Select
        ElseIf myCICollector.channel.StartsWith("G") Then
            Select Case usageCode
                Case 1 : Return Color.LightGreen
                Case 2 : Return Color.FromArgb(76, 180, 0)
                Case 3 : Return Color.Red
            End Select
        ElseIf myCICollector.channel.StartsWith("B") Then
            Select Case usageCode
                Case 1 : Return Color.FromArgb(150, 255, 255)
                Case 2 : Return Color.FromArgb(140, 173, 237)
                Case 3 : Return Color.Red
            End Select
        ElseIf myCICollector.channel.StartsWith("K") Then
            Select Case usageCode
                Case 1 : Return Color.LightGray
                Case 2 : Return Color.DarkGray
                Case 3 : Return Color.Red
            End Select
        Else
            Return Color.White
        End If
    End Function

    Public Function savePickupRectangleData(myCICollector As CICollector, p As Point(), usageColorCode As Byte(), points As Integer, img As System.Drawing.Bitmap) As Boolean
        Dim ptr As Integer
        If prevRectangleData Is Nothing Then
            prevRectangleData = New rectangleData
        End If
        prevRectangleData.purgePickupRectangleData(myCICollector, img)
        With prevRectangleData
            ' Buffers only grow, with 100 spare slots. For example, 5 points on the initial
            ' one-element arrays gives arrays of 106 elements, and later calls with up to 106
            ' points reuse them. No Preserve is needed because every live slot is rewritten below.
            If points > .ptArr.Length Then
                ReDim .ptArr(points + 100)
                ReDim .colorCode(points + 100)
            End If
            .points = points
            For ptr = 0 To points - 1
                .ptArr(ptr) = p(ptr)
                .colorCode(ptr) = usageColorCode(ptr)
            Next
            ' Marks these points as pending, so the next purge paints them.
            .purged = False
        End With
    End Function


    Sub purgeAllPickupRectangleData(myCICollector As CICollector, img As System.Drawing.Bitmap)
        If prevRectangleData IsNot Nothing Then prevRectangleData.finallyPurgePickupRectangleData(myCICollector, img)
    End Sub

    Private Class rectangleData
        Public ptArr(0) As Point
        Public colorCode(0) As Byte
        Public points As Integer
        Public purged As Boolean = True

        Friend Sub purgePickupRectangleData(myCICollector As CICollector, img As System.Drawing.Bitmap)
            ' Any failure, such as SetPixel on an indexed-format bitmap or an out-of-range
            ' coordinate, jumps to the handler. purged then stays False, so the next purge
            ' repaints from the start.
            On Error GoTo finishedMyFailure
            Dim uuu, utmp As Integer
            Const usages As Integer = 3
            Dim usageColor(usages) As Color
            If Not purged Then
                For uuu = 0 To usages
                    usageColor(uuu) = blueTracer.usageColorFromCode(myCICollector, CByte(uuu))
                Next
                For uuu = 0 To points - 1
                    ' Clamps codes to 0..3, so a stored code of 7 paints in code 3's colour.
                    utmp = Math.Min(CInt(colorCode(uuu)), usages)
                    img.SetPixel(ptArr(uuu).X, ptArr(uuu).Y, usageColor(utmp))
                Next
                purged = True
                DataBox.imageDestroyed = True
            End If
            Exit Sub

finishedMyFailure:
            ' Static in an instance method keeps one flag per instance, and this module only ever
            ' creates one, so the message appears at most once.
            Static boFail As Boolean = False
            If Not boFail Then
                boFail = True
                Dim myMsg As String
                myMsg = "purgePickupRectangleData failed because of """ & Err.Description & """" & vbCrLf & _
                        "Another reason might be that you are working with an indexed color file." & vbCrLf & _
                        "If so convert to RGB or try to close and then reopen that image file again." & vbCrLf & vbCrLf & _
                        "This message might occur because you had not enabled Color intensity measurements BEFORE you opened your gray scale image" & vbCrLf & _
                        "for which you then tried to create an XRay calibration curve."
                MsgBox(myMsg)
            End If
        End Sub

        Friend Sub finallyPurgePickupRectangleData(myCICollector As CICollector, img As System.Drawing.Bitmap)
            ' Pending points are painted before the buffers are discarded. points is left as it
            ' is, but purged is True, so nothing is repainted later.
            purgePickupRectangleData(myCICollector, img)
            ReDim ptArr(0)
            ReDim colorCode(0)
            syrenia.syreniaDrawImage(True, Nothing, Nothing, Nothing, Nothing, GraphicsUnit.World)
        End Sub

    End Class
End Module
