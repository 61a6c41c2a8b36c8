' Holds one playable map: its camera bounds on four sides, optional per-side zones and metadata,
' plus helpers that pick random or central points relative to a chosen side. A map first gets its
' inner name from CopyRandomMap or the MapFilename setter. CopyMap then pulls its model, terrain
' and image files out of the source archives into the output folder, and LoadMap reads the camera
' bounds with ReadFile and FindData. The helpers that take a side number treat it as the near
' edge; the line and center helpers use rollover to reach the neighbouring and opposite sides. The
' random helpers all draw from a Random instance that the caller may share.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Collections
Imports System.IO

Friend Class Map
    Inherits fow.FileHandler
    ''' <summary>
    ''' Replaced in the constructor by the caller's Random when one is given, so maps made by one
    ''' manager share a single sequence.
    ''' </summary>
    Public rand As New Random

    ''' <summary>
    ''' Side numbers serve both as edge arguments and as indexes into _bounds; from a side, +1 gives
    ''' the bound used as leftBound, -1 the one used as rightBound and +2 the opposite side.
    ''' </summary>
    Public Const Left As Integer = 0
    Public Const Top As Integer = 1
    Public Const Right As Integer = 2
    Public Const Bottom As Integer = 3

    ''' <summary>
    ''' Holds the camera bounds in file order Left, Top, Right, Bottom; the array has five slots but
    ''' only 0..3 are ever assigned.
    ''' </summary>
    Public _bounds(4) As Single
    Private _mapfilename, _sourcefilename1, _sourcefilename2, _outputfolder, _fowfolder As String

    Private _category As Integer
    Private _season As Integer
    Private _region As Integer

    ''' <summary>
    ''' One optional zone per side; a filled slot makes getRandomLocation sample inside the zone
    ''' instead of along the edge.
    ''' </summary>
    Private _zones(4) As Zone

    Private _objectives As New ArrayList

    Private _plan As String


    Sub New(ByVal sharedRandom As Random, ByVal mapfile As String, ByVal fowfolder As String, ByVal sourcefile As String)
        MyBase.New(mapfile)
        If sharedRandom IsNot Nothing Then Me.rand = sharedRandom
        _sourcefilename1 = sourcefile
        ' The output folder is everything before the last backslash of mapfile, without the
        ' backslash; a path with no backslash makes Substring throw.
        _outputfolder = mapfile.Substring(0, mapfile.LastIndexOf("\"))
        _fowfolder = fowfolder
    End Sub

    ''' <summary>
    ''' Stores the name returned by ExtractFolder as the inner map name, which CopyMap and all its
    ''' derived asset names depend on.
    ''' </summary>
    Public Sub CopyRandomMap()
        _mapfilename = FileHandlerPak.ExtractFolder(Me, _fowfolder & _sourcefilename1, _outputfolder)
    End Sub

    ''' <summary>
    ''' Each shared asset is deleted from the output folder, then extracted from the second source
    ''' and, only if that left no file, from the first; the four numbered small previews and the
    ''' background come from the first source only.
    ''' </summary>
    Public Sub CopyMap()

        'model
        If File.Exists(_outputfolder & "\map") Then File.Delete(_outputfolder & "\map")
        ' The delete above makes the File.Exists check below reflect only this extraction, not a
        ' file left by an earlier map.
        FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename2, _mapfilename, _outputfolder & "\map")
        If Not File.Exists(_outputfolder & "\map") Then FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename1, _mapfilename, _outputfolder & "\map")

        'terrain
        If File.Exists(_outputfolder & "\map.grs") Then File.Delete(_outputfolder & "\map.grs")
        FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename2, _mapfilename & ".grs", _outputfolder & "\map.grs")
        If Not File.Exists(_outputfolder & "\map.grs") Then FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename1, _mapfilename & ".grs", _outputfolder & "\map.grs")

        'terrain net
        If File.Exists(_outputfolder & "\map.net") Then File.Delete(_outputfolder & "\map.net")
        FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename2, _mapfilename & ".net", _outputfolder & "\map.net")
        If Not File.Exists(_outputfolder & "\map.net") Then FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename1, _mapfilename & ".net", _outputfolder & "\map.net")

        'water terrain
        If File.Exists(_outputfolder & "\map.ply") Then File.Delete(_outputfolder & "\map.ply")
        FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename2, _mapfilename & ".ply", _outputfolder & "\map.ply")
        If Not File.Exists(_outputfolder & "\map.ply") Then FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename1, _mapfilename & ".ply", _outputfolder & "\map.ply")

        If File.Exists(_outputfolder & "\minimap.dds") Then File.Delete(_outputfolder & "\minimap.dds")
        ' Image names drop the last three characters of the inner name before the suffix, e.g.
        ' 'forest.abc' becomes 'forest.minimap.dds'; the inner name must have at least three
        ' characters.
        FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename2, _mapfilename.Remove(_mapfilename.Length - 3) & "minimap.dds", _outputfolder & "\minimap.dds")
        If Not File.Exists(_outputfolder & "\minimap.dds") Then FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename1, _mapfilename.Remove(_mapfilename.Length - 3) & "minimap.dds", _outputfolder & "\minimap.dds")

        'preview_small
        If File.Exists(_outputfolder & "\preview.dds") Then File.Delete(_outputfolder & "\preview.dds")
        FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename2, _mapfilename.Remove(_mapfilename.Length - 3) & "preview.dds", _outputfolder & "\preview.dds")
        If Not File.Exists(_outputfolder & "\preview.dds") Then FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename1, _mapfilename.Remove(_mapfilename.Length - 3) & "preview.dds", _outputfolder & "\preview.dds")
        FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename1, _mapfilename.Remove(_mapfilename.Length - 3) & "preview_small_00.dds", _outputfolder & "\preview_small_00.dds")
        FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename1, _mapfilename.Remove(_mapfilename.Length - 3) & "preview_small_01.dds", _outputfolder & "\preview_small_01.dds")
        FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename1, _mapfilename.Remove(_mapfilename.Length - 3) & "preview_small_02.dds", _outputfolder & "\preview_small_02.dds")
        FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename1, _mapfilename.Remove(_mapfilename.Length - 3) & "preview_small_03.dds", _outputfolder & "\preview_small_03.dds")

        'background
        FileHandlerPak.ExtractFile(_fowfolder & _sourcefilename1, _mapfilename.Remove(_mapfilename.Length - 3) & "background.dds", _outputfolder & "\background.dds")


    End Sub

    ''' <summary>
    ''' Runs ReadFile before ReadMapData, which fetches the bounds line with FindData.
    ''' </summary>
    Public Sub LoadMap()

        ReadFile()
        ReadMapData()

    End Sub

    Private Sub ReadMapData()

        Dim tokens As String()
        Dim line As String

        ' The 'camera' key is tried first and 'CameraBound' only when it is missing; if neither is
        ' found, line is Nothing and Split throws.
        line = FindData("camera")
        If line Is Nothing Then line = FindData("CameraBound")

        ' The first four space-separated tokens become Left, Top, Right and Bottom; e.g. '-1000
        ' 800 1000 -800' gives _bounds = {-1000, 800, 1000, -800}.
        tokens = line.Split(" "c)
        _bounds(0) = Local.StringToFloat(tokens(0).Trim)
        _bounds(1) = Local.StringToFloat(tokens(1).Trim)
        _bounds(2) = Local.StringToFloat(tokens(2).Trim)
        _bounds(3) = Local.StringToFloat(tokens(3).Trim)

    End Sub

    ''' <summary>
    ''' Unlike setBound, Side is not range checked here.
    ''' </summary>
    Public Function getBound(ByVal Side As Integer) As Single
        Return _bounds(Side)
    End Function

    ''' <summary>
    ''' Returns Nothing when the whole array is unset; otherwise the slot for Side, which may itself
    ''' be Nothing.
    ''' </summary>
    Public Function getZone(ByVal Side As Integer) As Zone

        If Zones IsNot Nothing Then
            Return _zones(Side)
        End If

        Return Nothing
    End Function

    Public Sub setBound(ByVal Side As Integer, ByVal Bound As Single)

        ' Sides outside 0..3 are ignored without error.
        If Side > -1 AndAlso Side < 4 Then _bounds(Side) = Bound

    End Sub

    ' If a Side offset is too high or low, roll it into the range [0,3]
    ' i.e. roll(4)=0, roll(3)=3, roll(2)=2, roll(5)=1
    Public Function rollover(ByVal i As Integer) As Integer

        If i >= 0 AndAlso i <= 3 Then
            Return i
        ElseIf i > 3 Then
            Return i Mod 4
        ElseIf i < -3 Then
            Return -i Mod 4
        Else
            ' -1 maps to 3, -2 to 2 and -3 to 1, so rollover(edge - 1) for Left gives Bottom.
            Return 4 + i
        End If

    End Function

    Public Function getDistance(ByVal one As System.Drawing.PointF, ByVal two As System.Drawing.PointF) As Double

        Return Math.Sqrt((two.X - one.X) ^ 2 + (two.Y - one.Y) ^ 2)

    End Function

    ''' <summary>
    ''' Maps each side to a multiple of 90 degrees, Left 0 through Bottom 270; any other number also
    ''' yields 0.
    ''' </summary>
    Public Function getFarEdgeDirection(ByVal edge As Integer) As Single

        Dim direction As Single = 0.0

        'Mainly for convenience
        If edge = Left Then
            direction = 0.0
        ElseIf edge = Top Then
            direction = 90.0
        ElseIf edge = Right Then
            direction = 180.0
        ElseIf edge = Bottom Then
            direction = 270.0
        End If
        Return direction

    End Function

    ' Gets random location. Can accept a percentage inset for the left, right, and near (nearest to the player)
    ' bounds. The default is 10% inset.
    Public Function getRandomLocation(ByVal edge As Integer) As Drawing.PointF
        Return getRandomLocation(edge, 0.1)
    End Function

    ' Gets random location. Can accept a percentage inset for the left, right, and near (nearest to the player)
    ' bounds. The default is 10% inset.
    Public Function getRandomLocation(ByVal edge As Integer, ByVal buffer As Double) As Drawing.PointF
        Return getRandomLocation(edge, buffer, buffer, buffer)
    End Function

    ' Gets random location. Can accept a percentage inset for the left, right, and near (nearest to the player)
    ' bounds. The default is 10% inset.
    Public Function getRandomLocation(ByVal edge As Integer, ByVal leftbuffer As Double, ByVal rightbuffer As Double, ByVal nearbuffer As Double) As Drawing.PointF

        Dim location As New Drawing.PointF

        ' A zone on this side takes precedence, and the buffers are then unused.
        If getZone(edge) IsNot Nothing Then
            location = getRandomZoneLocation(edge)
        Else
            location = getRandomLineLocation(edge, leftbuffer, rightbuffer, nearbuffer)
        End If

        Return location

    End Function

    ''' <summary>
    ''' Picks a point in a band along the near edge: a position across the side between the two
    ''' neighbouring bounds after insetting, and a depth inset from the near bound toward the far
    ''' one, then jittered.
    ''' </summary>
    Public Function getRandomLineLocation(ByVal edge As Integer, ByVal leftbuffer As Double, ByVal rightbuffer As Double, ByVal nearbuffer As Double) As Drawing.PointF

        'left bound = left bound + left buffer
        'right bound = right bound - right buffer
        'near bound (the limit to how near to the start the location can be) = current bound + (far bound - current bound) * near buffer

        Dim leftBound As Single = _bounds(rollover(edge + 1))
        Dim rightBound As Single = _bounds(rollover(edge - 1))
        Dim current As Single = _bounds(edge)
        Dim far As Single = _bounds(rollover(edge + 2))

        Dim section, rx, ry, depth As Single

        ' Works in either orientation; the second inset uses the span already narrowed by the
        ' first. E.g. bounds {-1000, 800, 1000, -800}, edge Left, buffers 0.1: leftBound 800 and
        ' rightBound -800 take the else branch, giving 640 and -656, so section lies in -656..639.
        If leftBound < rightBound Then
            rightBound -= (rightBound - leftBound) * rightbuffer
            leftBound += (rightBound - leftBound) * leftbuffer
            section = leftBound + rand.Next(CInt(rightBound - leftBound))
        Else
            leftBound -= (leftBound - rightBound) * leftbuffer
            rightBound += (leftBound - rightBound) * rightbuffer
            section = rightBound + rand.Next(CInt(leftBound - rightBound))
        End If

        ' Moves the near bound toward the far one by nearbuffer of their gap; continuing the
        ' example, current -1000 and far 1000 give -800.
        If current < far Then
            current += (far - current) * nearbuffer
        Else
            current -= (current - far) * nearbuffer
        End If

        ' Each Next(50, 250) yields 50..249, so the jitter is -199..199 and depth in the example
        ' lands in -999..-601.
        depth = current + (rand.Next(50, 250) - rand.Next(50, 250))

        ' For Left and Right, depth is the X coordinate and section the Y; for Top and Bottom the
        ' roles swap.
        If edge = Left OrElse edge = Right Then
            rx = depth
            ry = section
        Else
            rx = section
            ry = depth
        End If

        Dim location As New System.Drawing.PointF(rx, ry)

        Return location

    End Function

    ''' <summary>
    ''' Returns the origin point when this side has no zone.
    ''' </summary>
    Public Function getRandomZoneLocation(ByVal edge As Integer) As Drawing.PointF

        If Zones(edge) IsNot Nothing Then
            Return getRandomZoneLocation(Zones(edge))
        Else
            Return New Drawing.PointF
        End If

    End Function

    ''' <summary>
    ''' Draws each coordinate from the smaller corner value (inclusive) up to the larger (exclusive)
    ''' in whole-number offsets, using X0 to hold each span; e.g. X1 100 and X2 40 give a span of 60
    ''' and an X of 40..99.
    ''' </summary>
    Public Function getRandomZoneLocation(ByVal targetZone As Zone) As Drawing.PointF

        Dim section, other As Single

        If targetZone.X1 > targetZone.X2 Then
            targetZone.X0 = targetZone.X1 - targetZone.X2
            section = targetZone.X2 + rand.Next(CInt(targetZone.X0))
        Else
            targetZone.X0 = targetZone.X2 - targetZone.X1
            section = targetZone.X1 + rand.Next(CInt(targetZone.X0))
        End If

        If targetZone.Y1 > targetZone.Y2 Then
            targetZone.X0 = targetZone.Y1 - targetZone.Y2
            other = targetZone.Y2 + rand.Next(CInt(targetZone.X0))
        Else
            targetZone.X0 = targetZone.Y2 - targetZone.Y1
            other = targetZone.Y1 + rand.Next(CInt(targetZone.X0))
        End If

        Dim center As New Drawing.PointF(section, other)

        Return center

    End Function

    ''' <summary>
    ''' Offsets each axis by the difference of two values in 0..Radius-1, so the result lies within
    ''' Radius-1 of Location on each axis; a Radius of 0 makes the integer Mod throw.
    ''' </summary>
    Public Function getRandomLocationNear(ByVal Location As System.Drawing.PointF, ByVal Radius As Integer) As Drawing.PointF

        Dim rx, ry As Single

        rx = Location.X + (rand.Next Mod Radius - rand.Next Mod Radius)
        ry = Location.Y + (rand.Next Mod Radius - rand.Next Mod Radius)

        Dim result As New System.Drawing.PointF(rx, ry)

        Return result

    End Function


    ' The center, optionally offset from the near edge toward the far edge
    Public Function getCenter(ByVal edge As Integer, ByVal offset As Integer) As Drawing.PointF

        Dim leftBound As Integer = CInt(_bounds(rollover(edge + 1)))
        Dim rightBound As Integer = CInt(_bounds(rollover(edge - 1)))
        Dim current As Integer = CInt(_bounds(edge))
        Dim far As Integer = CInt(_bounds(rollover(edge + 2)))
        Dim section As Integer
        Dim rx, ry As Single

        ' Bounds are first rounded to integers. E.g. bounds {-1000, 800, 1000, -800} and edge
        ' Bottom: leftBound -1000 and rightBound 1000 give section 0, current -800 moves toward
        ' far 800 by offset, and the point is (0, -800 + offset).
        If leftBound < rightBound Then
            section = CInt(leftBound + (rightBound - leftBound) / 2)
        Else
            section = CInt(rightBound + (leftBound - rightBound) / 2)
        End If

        If current < far Then
            current += offset
        Else
            current -= offset
        End If

        If edge = Left OrElse edge = Right Then
            rx = current
            ry = section
        Else
            rx = section
            ry = current
        End If

        Dim location As New Drawing.PointF(rx, ry)

        Return location

    End Function

    ''' <summary>
    ''' First source archive; CopyRandomMap reads from it, and CopyMap uses it as the fallback and
    ''' as the only source for the numbered previews and the background.
    ''' </summary>
    Public Property SourceFilename1() As String
        Get
            Return _sourcefilename1
        End Get
        Set(ByVal Value As String)
            _sourcefilename1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Second source archive, tried first by CopyMap for each shared asset.
    ''' </summary>
    Public Property Sourcefilename2() As String
        Get
            Return _sourcefilename2
        End Get
        Set(ByVal Value As String)
            _sourcefilename2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Inner map name; assigning it directly can take the place of CopyRandomMap before CopyMap.
    ''' </summary>
    Public Property MapFilename() As String
        Get
            Return _mapfilename
        End Get
        Set(ByVal Value As String)
            _mapfilename = Value
        End Set
    End Property

    Public Property Category() As Integer
        Get
            Return _category
        End Get
        Set(ByVal Value As Integer)
            _category = Value
        End Set
    End Property

    ''' <summary>
    ''' Matched against MapManager's Season when it picks a random map.
    ''' </summary>
    Public Property Season() As Integer
        Get
            Return _season
        End Get
        Set(ByVal Value As Integer)
            _season = Value
        End Set
    End Property

    Public Property Region() As Integer
        Get
            Return _region
        End Get
        Set(ByVal Value As Integer)
            _region = Value
        End Set
    End Property

    Public Property Objectives() As ArrayList
        Get
            Return _objectives
        End Get
        Set(ByVal value As ArrayList)
            _objectives = value
        End Set
    End Property

    ''' <summary>
    ''' getZone and getRandomZoneLocation read zones through this property, so assigning a new array
    ''' changes which zones they see.
    ''' </summary>
    Public Property Zones() As Zone()
        Get
            Return _zones
        End Get
        Set(ByVal Value As Zone())
            _zones = Value
        End Set
    End Property

    Public Property Plan() As String
        Get
            Return _plan
        End Get
        Set(ByVal Value As String)
            _plan = Value
        End Set
    End Property


End Class
