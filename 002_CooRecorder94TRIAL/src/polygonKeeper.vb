''' <summary>
''' Loads named polygons of points from an XML file and passes them on as grouped data points. The
''' constructor keeps the XML file name and its short form. readXMLPolygons must then run: it fills
''' the polygon collection, records the image file name and may switch curve-data mode. After that,
''' getPolygon looks polygons up by name, and distributePolygons passes every point to DataBox, one
''' group per polygon. The image file path is resolved against xmlDataFilePath unless the stored
''' name already starts with a drive letter.
''' </summary>
Public Class polygonKeeper
    Public polygonsXML_FileName As String                                           ' passed file name
    Public XMLShort_Filename As String  
    Private imageFileNameTxt As String                                              ' as specified in file
    Public ReadOnly Property imageFileName() As String
        Get
            ' A colon as the second character, as in C:\img.jpg, counts as fully qualified. Any
            ' other name, including a relative one, gets xmlDataFilePath put in front of it.
            If Mid(imageFileNameTxt, 2, 1) = ":" Then
                Return imageFileNameTxt                                             ' is fully qualified
            Else
                Return xmlDataFilePath & imageFileNameTxt                           ' same path as XML file
            End If
        End Get
    End Property
    ''' <summary>
    ''' This field is passed to Mathlib.removePath in the constructor and used as the prefix in
    ''' imageFileName.
    ''' </summary>
    Private xmlDataFilePath As String                                               ' empty if xml files is in same directory as data
    ''' <summary>
    ''' Created lazily by addPolygon, so it stays Nothing until the first group is read;
    ''' distributePolygons checks for that.
    ''' </summary>
    Private polygons As Collection                                                  ' of polygon

    Public Sub New(ByVal XMLFileName As String)
        polygonsXML_FileName = XMLFileName
        XMLShort_Filename = Mathlib.removePath(XMLFileName, xmlDataFilePath)
    End Sub

    Public Sub addPolygon(ByRef p As polygon)
        ' ------------------------------------------
        If polygons Is Nothing Then
            polygons = New Collection
        End If
        polygons.Add(p)
    End Sub
    Public Function getPolygon(ByVal polygonName As String, ByRef ret_polygon As polygon) As Boolean
        ' -------------------------------------------------------------------------------------------
        Dim P As polygon

        ' Lowercasing the requested name and comparing it with nameLCase makes the lookup
        ' case-insensitive. When names repeat, the first match in insertion order wins.
        polygonName = LCase(polygonName)
        For Each P In polygons
            If polygonName = P.nameLCase Then
                ret_polygon = P
                Return True
            End If
        Next
        ' Cleared on a miss so the caller never keeps a polygon from an earlier call; test the
        ' Boolean result before using ret_polygon.
        ret_polygon = Nothing
        Return False
    End Function
    ''' <summary>
    ''' Returns True only when parsing reaches the end and imageFileName is non-empty. Every GoTo
    ''' XMLclose, and the error handler, leave the default False.
    ''' </summary>
    Public Function readXMLPolygons() As Boolean
        ' -------------------------------------
        Dim reader As Xml.XmlTextReader ' XmlTextReader         ' XmlTextReader reads in XML for parsing
        Dim errNum As Integer
        Dim errDesc As String
        Dim curPolygon As polygon
        Dim i As Integer
        On Error GoTo XMLde

        reader = New Xml.XmlTextReader(polygonsXML_FileName) ' passing the filepath with filename into the reader
        reader.MoveToContent()
        Do
            If reader.NodeType = Xml.XmlNodeType.Element Then
                If reader.Name = "imagefile" Then
                    If reader.HasAttributes Then                ' specifies name of image file
                        While reader.MoveToNextAttribute
                            If reader.Name = "name" Then
                                imageFileNameTxt = reader.Value
                            End If
                            ' Both the attribute name and its value are compared
                            ' case-insensitively here, unlike the name attribute above, which must
                            ' match exactly.
                            If LCase(reader.Name) = "type" And LCase(reader.Value) = "curvedata" Then
                                CooRparameters.setCurveDataMode(True)
                            End If
                        End While
                    End If
                ElseIf reader.Name = "group" Then
                    curPolygon = New polygon
                    ' The point counter is 1-based: the first point element gives i = 1 to
                    ' setupPolygon, and at the end tag i equals the number of points read.
                    i = 0
                    ' The polygon is added before its attributes are checked, so a group rejected
                    ' by setAttribute stays in the collection while reading stops.
                    addPolygon(curPolygon)
                    If reader.HasAttributes Then
                        While reader.MoveToNextAttribute
                            If Not curPolygon.setAttribute(reader.Name, reader.Value) Then
                                MsgBox("Unknown attribute " & reader.Name)
                                GoTo XMLclose
                            End If
                        End While
                    End If
                    While reader.Read()                     ' ___ now getting the points ______________________
                        Select Case reader.NodeType
                            Case Xml.XmlNodeType.Element
                                If reader.Name = "point" Then
                                    i = i + 1
                                    If reader.HasAttributes Then
                                        While reader.MoveToNextAttribute
                                            If Not curPolygon.setupPolygon(i, reader.Name, reader.Value) Then
                                                Console.WriteLine("Unknown attribute " & reader.Name)
                                            End If
                                        End While
                                    End If
                                Else
                                    Console.WriteLine("Unknown node " & reader.Name & " in " & polygonsXML_FileName & " at line " & reader.LineNumber)
                                    GoTo XMLclose
                                End If
                                ' -------------------------
                            Case Xml.XmlNodeType.EndElement
                                ' The first end tag after the group start closes it. isFilledUp is
                                ' given the number of point elements read and decides whether they
                                ' match the group.
                                If Not curPolygon.isFilledUp(i) Then
                                    Console.WriteLine("Point count and point elements are not the same near line " & reader.LineNumber & " in " & polygonsXML_FileName)
                                    GoTo XMLclose
                                End If
                                Exit While
                        End Select
                    End While
                ElseIf reader.Name = "coordinatefile" Then
                    ' not required ---------------------------------------
                    ' something like coordinateFileName="K_O#3 Aa#100 Pha.crd"
                    ' ignored from now: does not allow unambiguously selection of correct polygon, therefore silently ignored
                ElseIf reader.Name = "comment" Then
                    ' comment not defined so far
                    If reader.HasAttributes Then
                        reader.MoveToNextAttribute()
                    End If
                    While reader.Read()
                        Select Case reader.NodeType
                            Case Xml.XmlNodeType.CDATA
                                ' Only CDATA content becomes the file comment; plain text inside
                                ' the comment element is skipped, and a later CDATA section
                                ' overwrites an earlier one.
                                DataBox.fileComment = reader.Value
                            Case Xml.XmlNodeType.EndElement
                                Exit While
                        End Select
                    End While
                ElseIf reader.Name = "" Then
                Else
                    ' OK skips the unknown element and goes on reading. Cancel leaves the loop,
                    ' but the image file check below still decides the result.
                    If MsgBoxResult.Cancel = MsgBox("Unknown attribute name " & reader.Name & " in " & polygonsXML_FileName & " at line " & reader.LineNumber, MsgBoxStyle.OkCancel) Then
                        Exit Do
                    End If
                End If

            End If
        Loop While reader.Read()
        If imageFileName <> "" Then
            readXMLPolygons = True
        Else
            MsgBox("No imageFileName specified in " & polygonsXML_FileName)
        End If
XMLclose:
        reader.Close()
        Exit Function
' Err is copied first because On Error Resume Next resets it. The reader is then closed with
' errors ignored, so the message still appears if closing fails.
XMLde: errNum = Err.Number
        errDesc = Err.Description
        On Error Resume Next
        reader.Close()
        MsgBox("XML Reader error: " & errNum & vbCrLf & errDesc)
    End Function

    ''' <summary>
    ''' Returns False when nothing was read; otherwise True once at least one polygon has been
    ''' handed to DataBox.
    ''' </summary>
    Public Function distributePolygons() As Boolean
        '-------------------------------------------------------
        Dim curPolygon As polygon
        Dim i As Integer
        Dim comment As String
        Dim n As Integer

        If polygons Is Nothing Then Return False
        For Each curPolygon In polygons
            For i = 0 To curPolygon.points - 1
                ' Only the first point of each polygon carries the polygon name as its comment,
                ' which labels the start of the group.
                If i = 0 Then comment = curPolygon.name Else comment = ""
                ' curPolygon(i) uses the polygon's default indexed member, paired with pY(i).
                ' Points go out in index order from 0 to points - 1.
                DataBox.saveData(curPolygon(i), curPolygon.pY(i), False, comment, False, CooRparameters.ePointTypeT.eSTDPNT, -1, n, False)
            Next
            ' Closing after each polygon keeps the points of separate polygons in separate groups.
            DataBox.closeGroup()
        Next
        Return polygons.Count > 0
    End Function
End Class
