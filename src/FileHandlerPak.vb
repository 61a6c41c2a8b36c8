''' <summary>
''' Unpacks map data from zip archives through the java.util.zip classes. ReadAllMaps loads every
''' entry ending in "/map" into a Map and hands it to MapManager. ExtractFolder picks one such entry
''' at random and unpacks it together with its .grs, .net and .ply siblings. Both go through
''' ExtractFile, which copies one entry with CopyStream, and every method closes its archive and
''' streams in Finally blocks.
''' </summary>
Class FileHandlerPak

 Public Shared Sub CopyStream(ByVal FromStream As java.io.InputStream, ByVal ToStream As java.io.OutputStream)
  ' A VB array bound is the upper index, so this gives 8193 elements, and the read asks for all of
  ' them. SByte matches Java's signed byte arrays.
  Dim buf(8192) As SByte
  Dim c As Integer = FromStream.read(buf, 0, buf.Length)
  ' The Java read returns -1 at end of stream, so the loop stops on any result of zero or less.
  Do While (c > 0)
   ToStream.write(buf, 0, c)
   c = FromStream.read(buf, 0, buf.Length)
  Loop
 End Sub

 Public Shared Sub ReadAllMaps(ByVal mapmanager As MapManager, _
  ByVal fowfolder As String, _
  ByVal filename As String, _
  ByVal outputfolder As String)

  Dim newmap As Map
  Dim entries As java.util.Enumeration


  'Open filename and readall map, MapManager.newmapfromzipfile

  Dim zipfile As New java.util.zip.ZipFile(fowfolder & filename)
  ' The archive path is fowfolder and filename joined with no separator, so fowfolder must end
  ' with one.
  entries = zipfile.entries()

  Try
  Do While entries.hasMoreElements()
   Dim ent As java.util.zip.ZipEntry
   ent = CType(entries.nextElement(), java.util.zip.ZipEntry)

   Dim entname As String = ent.getName()

   ' Every matching entry is extracted to the same "map" file, so LoadMap must read it before the
   ' next entry overwrites it.
   If entname.EndsWith("/map") Then
    ExtractFile(zipfile, entname, outputfolder & "\map")
    newmap = New Map(mapmanager.rand, outputfolder & "\map", fowfolder, filename)
    newmap.MapFilename = entname
    newmap.LoadMap()
    mapmanager.AddMap(newmap)
   End If
  Loop
  Finally
   zipfile.close()
  End Try

 End Sub

 Public Shared Function ExtractFolder(ByVal map As Map, _
  ByVal filename As String, ByVal outputfolder As String) As String

  Dim entries As java.util.Enumeration
  Dim rfilename As String

  'Bisogna leggere tutti quelli che finiscono per /map
  'Prendere l'elenco dei file (Array list :)
  'Prendere una coppia a caso
  'Spachettare map,map.grs e map.net di quella coppia
  'Comporre il nome del file Map.filename
  Dim mappakfiles As New ArrayList
  Dim zipfile As New java.util.zip.ZipFile(filename)
  entries = zipfile.entries()

  Try
  Do While entries.hasMoreElements()
   Dim ent As java.util.zip.ZipEntry
   ent = CType(entries.nextElement(), java.util.zip.ZipEntry)

   Dim entname As String = ent.getName()

   If entname.EndsWith("/map") Then
    mappakfiles.Add(entname)
   End If
  Loop

  ' The archive must contain at least one entry ending in "/map", because the pick indexes
  ' mappakfiles directly.
  Dim selected As Integer = map.rand.Next(mappakfiles.Count)
  Dim selectedfile As String = mappakfiles(selected).ToString()
  rfilename = selectedfile.Substring(0, selectedfile.Length - 4)

  ' Sibling names are the entry name plus an extension, for example "x/map.grs". ExtractFile
  ' writes nothing for a missing entry, so any sibling may be absent.
  ExtractFile(zipfile, selectedfile, outputfolder & "\map")
  ExtractFile(zipfile, selectedfile & ".grs", outputfolder & "\map.grs")
  ExtractFile(zipfile, selectedfile & ".net", outputfolder & "\map.net")
  ExtractFile(zipfile, selectedfile & ".ply", outputfolder & "\map.ply")

  Return selectedfile
  Finally
   zipfile.close()
  End Try

 End Function

 Public Shared Sub ExtractFile(ByVal filename As String, _
  ByVal source As String, _
  ByVal destination As String)

  ' This overload opens and closes its own archive for a single extraction.
  Dim file As java.util.zip.ZipFile = New java.util.zip.ZipFile(filename)
  Try
   ExtractFile(file, source, destination)
  Finally
   file.close()
  End Try

 End Sub

 Public Shared Sub ExtractFile(ByVal file As java.util.zip.ZipFile, _
  ByVal source As String, ByVal destination As String)

  ' getEntry returns null for an unknown name, and then no output file is created.
  Dim ent As java.util.zip.ZipEntry = file.getEntry(source)
  If Not ent Is Nothing Then
   Dim instream As java.io.InputStream = file.getInputStream(ent)
   Try
    ' Any existing destination file is overwritten. The nested Try blocks close both streams even
    ' if the copy fails.
    Dim outfile As New java.io.FileOutputStream(destination)
    Try
     CopyStream(instream, outfile)
    Finally
     outfile.close()
    End Try
   Finally
    instream.close()
   End Try
  End If
 End Sub

End Class
