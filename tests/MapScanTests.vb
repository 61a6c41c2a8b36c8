Imports System.Xml

''' <summary>
''' Checks both ways that MapManager.LoadMaps is expected to get its maps. Without Maps.xml it scans
''' the named archive under the game folder, reads each map's four CameraBound values and writes
''' Maps.xml. With Maps.xml present it builds the maps from that file, and the second test writes no
''' archive at all.
''' </summary>
Public Class MapScanTests
    <Fact>
    Public Sub LoadMapsWithoutMapsXmlScansTheArchiveAndWritesEveryMap()
        WorkFolder.Create()
        ' The mission folder is made because the manager is pointed at .\mission\map.
        Directory.CreateDirectory("mission")
        ' Each archive entry is given as a name followed by its text; map.grs sits beside
        ' map/north/map but is not a map itself, so two maps are expected, not three.
        WorkFolder.WriteZip(Path.Combine("game", "resource", "map.pak"),
            "map/north/map", "{Terrain}" & vbCrLf & "{CameraBound 100 200 3000 4000.5}",
            "map/north/map.grs", "grs",
            "map/south/map", "{CameraBound -50 0 1000 2000}")

        Dim manager As New MapManager(New Random(1), ".\mission\map", ".\game", "\resource\map.pak")
        manager.LoadMaps()

        Dim xml As New XmlDocument()
        xml.Load("Maps.xml")
        Dim maps As XmlNodeList = xml.SelectNodes("/maps/map")
        Assert.Equal(2, maps.Count)
        Assert.Equal("map/north/map", maps(0).SelectSingleNode("mapfilename").InnerText)
        ' Bounds are expected as written: a decimal such as 4000.5 and a negative such as -50
        ' survive the round trip.
        Assert.Equal(New String() {"100", "200", "3000", "4000.5"}, Bounds(maps(0)))
        Assert.Equal("map/south/map", maps(1).SelectSingleNode("mapfilename").InnerText)
        Assert.Equal(New String() {"-50", "0", "1000", "2000"}, Bounds(maps(1)))
        ' The archive path passed to the constructor is expected as the map's first source file.
        Assert.Equal("\resource\map.pak", maps(1).SelectSingleNode("sourcefilename1").InnerText)
    End Sub

    <Fact>
    Public Sub LoadMapsReadsAnExistingMapsXmlWithoutOpeningTheArchive()
        WorkFolder.Create()
        ' This Maps.xml gives four bounds, a plan, a season, a region and one objective, but no
        ' zones; no game folder or archive is written.
        File.WriteAllText("Maps.xml", "<maps><map><bounds><bound>1</bound><bound>2</bound><bound>3</bound><bound>4</bound></bounds>" &
            "<plan>a.jpg</plan><mapfilename>map/a/map</mapfilename><season>2</season><region>3</region>" &
            "<objectives><objective desc=""Bridge"">10 20 0</objective></objectives></map></maps>")

        Dim manager As New MapManager(New Random(1), ".\mission\map", ".\game", "\resource\map.pak")
        manager.LoadMaps()

        Dim map As Map = manager._maps(0)
        ' Map.Right is expected to select the third of the four bounds, whose value is 3.
        Assert.Equal(3.0F, map.getBound(Map.Right))
        Assert.Equal("a.jpg", map.Plan)
        Assert.Equal(3, map.Region)
        Assert.Equal("Bridge", CType(map.Objectives(0), Point3D).Description)
        ' With no zones element, Zones is expected to stay Nothing rather than become an empty
        ' list.
        Assert.Null(map.Zones)
    End Sub

    ''' <summary>
    ''' Returns the bound texts in document order so the whole list can be compared at once.
    ''' </summary>
    Private Function Bounds(ByVal map As XmlNode) As String()
        Dim result As New List(Of String)
        For Each bound As XmlNode In map.SelectNodes("bounds/bound")
            result.Add(bound.InnerText)
        Next
        Return result.ToArray()
    End Function
End Class
