''' <summary>
''' Loads polygon data from an XML file into the shared polygons keeper. Only when reading and
''' distributing both succeed does it switch CooRparameters and frmMain settings to match that data
''' and return True. Otherwise it returns False, with the header already replaced.
''' </summary>
Module xmlReader
    Public polygons As polygonKeeper

    Public Function openXMLFile(xmlFileName As String) As Boolean
        DataBox.decHeader = New clsTextBlock(New clsTextBlockKeys) ' a fresh header, as loadDataFile gives a .pos
        polygons = New polygonKeeper(xmlFileName)
        If polygons.readXMLPolygons() AndAlso polygons.distributePolygons() Then
            ' Polygons read successfully!
            If Not CooRparameters.p_curveData Then
                CooRparameters.p_singlePointsMode = False
                CooRparameters.groupedData = True
            End If
            CooRparameters.p_dendroCompatible = False ' Not implemented yet in xmlReader+CR94
            CooRparameters.p_lateAndEarlyWood = False
            frmMain.setDPIAndTypeInfo(25.4, False, False)
            CooRparameters.dataXMLFilename = polygons.XMLShort_Filename
            Return True
        End If
    End Function
End Module
