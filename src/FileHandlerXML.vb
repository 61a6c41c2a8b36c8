' Wraps one XmlDocument bound to a file path. It reads the document into EntityType lists and Map
' objects and builds a new maps document. ReadXML must run before getEntityTypes, getInnerText or
' ReadMaps, because they query the in-memory document. To write, call WriteRoot once, then
' WriteMap for each map, then WriteXML() to save. WriteXML(path, text) reloads the file first, so
' it discards any in-memory changes that were not saved.
Option Explicit On 
Option Strict On

Imports System.Xml
Imports System.IO

Friend Class FileHandlerXML

 ''' <summary>
 ''' The one document shared by the read and build methods. Its state depends on which of them ran
 ''' last.
 ''' </summary>
 Protected _xmldoc As XmlDocument = New XmlDocument
 Private _filename As String

 Public Sub New(ByVal filename As String)
  Me._filename = filename
 End Sub

 ''' <summary>
 ''' When the file is missing it returns False and leaves the document untouched. Malformed XML
 ''' makes Load throw.
 ''' </summary>
 Public Function ReadXML() As Boolean
  If File.Exists(Me._filename) Then
   _xmldoc.Load(Me._filename)
   Return True
  End If
  Return False
 End Function

 ''' <summary>
 ''' The path is an XPath expression and must match an existing node, because InnerText is set on
 ''' the result without a check.
 ''' </summary>
 Public Function WriteXML(ByVal path As String, ByVal text As String) As Boolean
  If File.Exists(Me._filename) Then
   _xmldoc.Load(Me._filename)
   _xmldoc.SelectSingleNode(path).InnerText = text
   _xmldoc.Save(Me._filename)
   Return True
  End If
  Return False
 End Function

 Public Sub WriteXML()
  _xmldoc.Save(Me._filename)
 End Sub

 ''' <summary>
 ''' Same precondition: the XPath must match a node, or reading InnerText fails.
 ''' </summary>
 Public Function getInnerText(ByVal path As String) As String
  Return _xmldoc.SelectSingleNode(path).InnerText
 End Function

 ''' <summary>
 ''' Missing year, month or day children default to 1, so a startdate holding only year 1943 becomes
 ''' 1 January 1943. Non-numeric text makes Convert.ToInt32 throw, and out-of-range parts make the
 ''' Date constructor throw.
 ''' </summary>
 Private Function getDateTime(ByVal node As XmlNode) As DateTime
  Dim y As Integer, m As Integer, d As Integer
  y = 1
  m = 1
  d = 1
  If Not node.SelectSingleNode("year") Is Nothing Then
   y = Convert.ToInt32(node.SelectSingleNode("year").InnerText)
  End If
  If Not node.SelectSingleNode("month") Is Nothing Then
   m = Convert.ToInt32(node.SelectSingleNode("month").InnerText)
  End If
  If Not node.SelectSingleNode("day") Is Nothing Then
   d = Convert.ToInt32(node.SelectSingleNode("day").InnerText)
  End If
  getDateTime = New Date(y, m, d)
 End Function

 ''' <summary>
 ''' Builds one EntityType for each node the XPath selects, in document order. Fields without a
 ''' matching child keep their defaults: category -1, other integers 0, strings Nothing, dates the
 ''' DateTime default.
 ''' </summary>
 Public Function getEntityTypes(ByVal path As String) As Collections.ArrayList
  Dim classelements As ArrayList = New ArrayList
  Dim rami As XmlNodeList = _xmldoc.SelectNodes(path)
  Dim ramo As XmlNodeList
  For j As Integer = 0 To rami.Count - 1
   Dim entType As New EntityType

   If Not rami.Item(j).SelectSingleNode("category") Is Nothing Then
    ' Non-numeric text throws a FormatException, which ends the whole load, not just this class.
    entType.category = Convert.ToInt32(rami.Item(j).SelectSingleNode("category").InnerText)
   End If

   If Not rami.Item(j).SelectSingleNode("type") Is Nothing Then
    entType.type = rami.Item(j).SelectSingleNode("type").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("nation") Is Nothing Then
    entType.nation = Convert.ToInt32(rami.Item(j).SelectSingleNode("nation").InnerText)
   End If

   If Not rami.Item(j).SelectSingleNode("production") Is Nothing Then
    entType.production = Convert.ToInt32(rami.Item(j).SelectSingleNode("production").InnerText)
   End If
   If Not rami.Item(j).SelectSingleNode("cost") Is Nothing Then
    entType.cost = Convert.ToInt32(rami.Item(j).SelectSingleNode("cost").InnerText)
   End If

   If Not rami.Item(j).SelectSingleNode("startdate") Is Nothing Then
    entType.startdate = Me.getDateTime(rami.Item(j).SelectSingleNode("startdate"))
   End If
   If Not rami.Item(j).SelectSingleNode("enddate") Is Nothing Then
    entType.enddate = Me.getDateTime(rami.Item(j).SelectSingleNode("enddate"))
   End If

   If Not rami.Item(j).SelectSingleNode("gunner") Is Nothing Then
    entType.gunner = rami.Item(j).SelectSingleNode("gunner").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("driver") Is Nothing Then
    entType.driver = rami.Item(j).SelectSingleNode("driver").InnerText
   End If

   If Not rami.Item(j).SelectSingleNode("charger") Is Nothing Then
    entType.charger = rami.Item(j).SelectSingleNode("charger").InnerText
   End If

   If Not rami.Item(j).SelectSingleNode("commander") Is Nothing Then
    entType.commander = rami.Item(j).SelectSingleNode("commander").InnerText
   End If
   ' Child names map one-to-one to EntityType fields. The read order does not matter because each
   ' element is looked up by name.
   If Not rami.Item(j).SelectSingleNode("gunner2") Is Nothing Then
    entType.gunner2 = rami.Item(j).SelectSingleNode("gunner2").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("gunner1") Is Nothing Then
    entType.gunner1 = rami.Item(j).SelectSingleNode("gunner1").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("gunner3") Is Nothing Then
    entType.gunner3 = rami.Item(j).SelectSingleNode("gunner3").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("seat1") Is Nothing Then
    entType.seat1 = rami.Item(j).SelectSingleNode("seat1").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("seat2") Is Nothing Then
    entType.seat2 = rami.Item(j).SelectSingleNode("seat2").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("seat3") Is Nothing Then
    entType.seat3 = rami.Item(j).SelectSingleNode("seat3").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("seat4") Is Nothing Then
    entType.seat4 = rami.Item(j).SelectSingleNode("seat4").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("seat5") Is Nothing Then
    entType.seat5 = rami.Item(j).SelectSingleNode("seat5").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("seat6") Is Nothing Then
    entType.seat6 = rami.Item(j).SelectSingleNode("seat6").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("seat7") Is Nothing Then
    entType.seat7 = rami.Item(j).SelectSingleNode("seat7").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("seat8") Is Nothing Then
    entType.seat8 = rami.Item(j).SelectSingleNode("seat8").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("seat9") Is Nothing Then
    entType.seat9 = rami.Item(j).SelectSingleNode("seat9").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("seat10") Is Nothing Then
    entType.seat10 = rami.Item(j).SelectSingleNode("seat10").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("passenger") Is Nothing Then
    entType.passenger = rami.Item(j).SelectSingleNode("passenger").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("passenger1") Is Nothing Then
    entType.passenger1 = rami.Item(j).SelectSingleNode("passenger1").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("passenger2") Is Nothing Then
    entType.passenger2 = rami.Item(j).SelectSingleNode("passenger2").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("passenger3") Is Nothing Then
    entType.passenger3 = rami.Item(j).SelectSingleNode("passenger3").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("passenger4") Is Nothing Then
    entType.passenger4 = rami.Item(j).SelectSingleNode("passenger4").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("passenger5") Is Nothing Then
    entType.passenger5 = rami.Item(j).SelectSingleNode("passenger5").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("passenger6") Is Nothing Then
    entType.passenger6 = rami.Item(j).SelectSingleNode("passenger6").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("passenger7") Is Nothing Then
    entType.passenger7 = rami.Item(j).SelectSingleNode("passenger7").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("passenger8") Is Nothing Then
    entType.passenger8 = rami.Item(j).SelectSingleNode("passenger8").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("passenger9") Is Nothing Then
    entType.passenger9 = rami.Item(j).SelectSingleNode("passenger9").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("passenger10") Is Nothing Then
    entType.passenger10 = rami.Item(j).SelectSingleNode("passenger10").InnerText
   End If
   If Not rami.Item(j).SelectSingleNode("track") Is Nothing Then
    entType.track = rami.Item(j).SelectSingleNode("track").InnerText
   End If

   ' Only member children of members are collected. An empty members element leaves the list
   ' empty.
   If Not rami.Item(j).SelectSingleNode("members") Is Nothing Then
    ramo = rami.Item(j).SelectNodes("members/member")

    For jj As Integer = 0 To ramo.Count - 1
     If Not ramo.Item(jj) Is Nothing Then
      entType.members.Add(ramo.Item(jj).InnerText)
     End If
    Next
   End If

   ' The file and number are read separately. EntityType's texture methods do nothing unless both
   ' are present.
   If Not rami.Item(j).SelectSingleNode("textures") Is Nothing Then
    If Not rami.Item(j).SelectSingleNode("textures/file") Is Nothing Then
     entType.texfile = rami.Item(j).SelectSingleNode("textures/file").InnerText
    End If
    If Not rami.Item(j).SelectSingleNode("textures/number") Is Nothing Then
     entType.texnumber = rami.Item(j).SelectSingleNode("textures/number").InnerText
    End If
   End If

   ' Added even if no child matched, so every selected node yields one entry.
   classelements.Add(entType)
  Next
  Return classelements
 End Function

 ''' <summary>
 ''' An XmlDocument allows only one root element, so call this once on an empty document before
 ''' WriteMap.
 ''' </summary>
 Public Function WriteRoot(ByVal Root As String) As XmlNode
  Dim roottag As XmlNode
  roottag = Me._xmldoc.CreateElement(Root)
  Me._xmldoc.AppendChild(roottag)
  Return roottag
 End Function

 Public Sub WriteMap(ByVal map As Map)
  Dim mapbounds, mapfilename, root, maproot, sourcefile As XmlNode
  ' DocumentElement is the root created by WriteRoot. Without it, AppendChild is called on
  ' Nothing.
  root = _xmldoc.DocumentElement
  maproot = Me._xmldoc.CreateElement("map")
  root.AppendChild(maproot)

  mapbounds = Me._xmldoc.CreateElement("bounds")
  maproot.AppendChild(mapbounds)

  Dim bound As XmlNode
  ' Writes exactly four bound elements for indices 0 to 3. ReadMaps passes each one back by
  ' position to setBound.
  For i As Integer = 0 To 3
   bound = Me._xmldoc.CreateElement("bound")
   ' Uses Local.FloatToString, which pairs with the Local.StringToFloat call in ReadMaps.
   bound.InnerText = Local.FloatToString(map.getBound(i))
   mapbounds.AppendChild(bound)
  Next

  ' Only the bounds, mapfilename and sourcefilename1 are written. plan, category, season, region,
  ' zones and objectives do not survive a write followed by a read.
  mapfilename = Me._xmldoc.CreateElement("mapfilename")
  mapfilename.InnerText = map.MapFilename
  maproot.AppendChild(mapfilename)

  sourcefile = Me._xmldoc.CreateElement("sourcefilename1")
  sourcefile.InnerText = map.SourceFilename1
  maproot.AppendChild(sourcefile)

 End Sub

 ''' <summary>
 ''' The XPath is absolute, so the root element must be named "maps". Each map element gets a Map
 ''' from mapmanager.NewMap before its children are read.
 ''' </summary>
 Public Sub ReadMaps(ByVal mapmanager As MapManager)
  Dim maproot As XmlNodeList = _xmldoc.SelectNodes("/maps/map")
  Dim mapbounds As XmlNodeList
  Dim zones As XmlNodeList
  Dim objectives As XmlNodeList
  Dim map As Map
  Dim currzone As Zone
  Dim currpoint As Point3D
  For i As Integer = 0 To maproot.Count - 1

   map = mapmanager.NewMap

   If Not maproot.Item(i).SelectSingleNode("bounds") Is Nothing Then
    mapbounds = maproot.Item(i).SelectNodes("bounds/bound")

    ' The position of each bound element becomes its bound index, so the document order of the
    ' elements sets the values.
    For jj As Integer = 0 To mapbounds.Count - 1
     If Not mapbounds.Item(jj) Is Nothing Then
      map.setBound(jj, Local.StringToFloat(mapbounds.Item(jj).InnerText))
     End If
    Next
   End If

   ' Each optional child is copied only if present, so the Map keeps whatever NewMap gave it for
   ' missing ones.
   If Not maproot.Item(i).SelectSingleNode("plan") Is Nothing Then
    map.Plan = maproot.Item(i).SelectSingleNode("plan").InnerText
   End If

   If Not maproot.Item(i).SelectSingleNode("mapfilename") Is Nothing Then
    map.MapFilename = maproot.Item(i).SelectSingleNode("mapfilename").InnerText
   End If

   If Not maproot.Item(i).SelectSingleNode("sourcefilename1") Is Nothing Then
    map.SourceFilename1 = maproot.Item(i).SelectSingleNode("sourcefilename1").InnerText
   End If

   If Not maproot.Item(i).SelectSingleNode("sourcefilename2") Is Nothing Then
    map.Sourcefilename2 = maproot.Item(i).SelectSingleNode("sourcefilename2").InnerText
   End If

   If Not maproot.Item(i).SelectSingleNode("category") Is Nothing Then
    map.Category = Convert.ToInt32(maproot.Item(i).SelectSingleNode("category").InnerText)
   End If

   If Not maproot.Item(i).SelectSingleNode("season") Is Nothing Then
    map.Season = Convert.ToInt32(maproot.Item(i).SelectSingleNode("season").InnerText)
   End If

   If Not maproot.Item(i).SelectSingleNode("region") Is Nothing Then
    map.Region = Convert.ToInt32(maproot.Item(i).SelectSingleNode("region").InnerText)
   End If

   ' Zones are stored by index kk, so map.Zones must already have at least as many slots as there
   ' are zone elements. A map without a zones element has Zones set to Nothing.
   If Not maproot.Item(i).SelectSingleNode("zones") Is Nothing Then
    zones = maproot.Item(i).SelectNodes("zones/zone")

    For kk As Integer = 0 To zones.Count - 1
     If Not zones.Item(kk) Is Nothing Then
      currzone = New Zone(zones.Item(kk).InnerText)
      If Not zones.Item(kk).Attributes("type") Is Nothing Then
       currzone.Type = Convert.ToInt32(zones.Item(kk).Attributes("type").Value)
      End If
      ' The optional type attribute is converted with Convert.ToInt32. Without it, the Zone keeps
      ' the type its constructor sets.
      map.Zones(kk) = currzone
     Else
      map.Zones(kk) = Nothing
     End If
    Next
   Else
    map.Zones = Nothing
   End If

   ' Objectives are appended, not indexed. Each Point3D is built from the element text, and the
   ' optional desc attribute becomes its Description.
   If Not maproot.Item(i).SelectSingleNode("objectives") Is Nothing Then
    objectives = maproot.Item(i).SelectNodes("objectives/objective")

    For kk As Integer = 0 To objectives.Count - 1
     If Not objectives.Item(kk) Is Nothing Then
      currpoint = New Point3D(objectives.Item(kk).InnerText)
      If Not objectives.Item(kk).Attributes("desc") Is Nothing Then
       currpoint.Description = objectives.Item(kk).Attributes("desc").Value
      End If
      map.Objectives.Add(currpoint)
     End If
    Next
   End If

  Next
 End Sub

End Class
