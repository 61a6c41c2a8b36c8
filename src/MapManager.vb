' Keeps the list of available maps and chooses one per request. LoadMaps fills the list either
' from a cached Maps.xml or, when that file is absent, by handing the manager to
' FileHandlerPak.ReadAllMaps and then writing the cache. NewMap creates maps that share this
' manager's Random and paths. getRandomMap returns the map at a fixed index when locking is on,
' otherwise a random map filtered by Region and Season with fallbacks, and on every path calls
' CopyMap on it before returning.
Imports System.Collections.ArrayList
Imports System.IO

Friend Class MapManager
    ''' <summary>
    ''' Passed into every Map built by NewMap, so those maps and the manager draw from one sequence.
    ''' </summary>
    Public rand As New Random
    Public _maps As New ArrayList
    Private _mapfile, _sourcefile, _fowfolder As String

    ''' <summary>
    ''' Region codes start at 1; a Region of 0 skips the region and season filter in getRandomMap.
    ''' </summary>
    Public Const WesternEurope As Integer = 1
    Public Const EasternEurope As Integer = 2
    Public Const NorthAfrica As Integer = 3
    Public Const Berlin As Integer = 4

    Private _region As Integer

    Public Const Winter As Integer = 1
    Public Const Spring As Integer = 2
    Public Const Summer As Integer = 3
    Public Const Autumn As Integer = 4

    Private _season As Integer

    ''' <summary>
    ''' When true, getRandomMap ignores Region and Season and returns the map at index
    ''' _mappabloccata.
    ''' </summary>
    Private _bloccamappa As Boolean
    Private _mappabloccata As Integer

    Sub New(ByVal sharedRandom As Random, ByVal mapfile As String, ByVal fowfolder As String, ByVal sourcefile As String)
        If sharedRandom IsNot Nothing Then Me.rand = sharedRandom
        _mapfile = mapfile
        _sourcefile = sourcefile
        _fowfolder = fowfolder
    End Sub

    Public Sub AddMap(ByVal mapToAdd As Map)
        _maps.Add(mapToAdd)
    End Sub

    Public Function NewMap() As Map
        Dim created As New Map(rand, _mapfile, _fowfolder, _sourcefile)
        _maps.Add(created)
        Return created
    End Function

    Public Sub LoadMaps()

        ' A relative name, so the cache is looked up in the current working directory.
        Dim mapfilename As String = "Maps.xml"

        If File.Exists(mapfilename) Then
            Dim xml As New FileHandlerXML(mapfilename)
            xml.ReadXML()
            xml.ReadMaps(Me)
        Else

            ' The last argument is the folder part of the map file path, computed as in the Map
            ' constructor.
            FileHandlerPak.ReadAllMaps(Me, _fowfolder, _sourcefile, _mapfile.Substring(0, _mapfile.LastIndexOf("\")))

            Dim xml As New FileHandlerXML(mapfilename)

            xml.WriteRoot("maps")

            Dim i As Integer
            ' Writes every map now in _maps, including any added before this call, under the
            ' 'maps' root.
            For i = 0 To _maps.Count - 1
                Dim item As Map = CType(_maps(i), Map)
                xml.WriteMap(item)
            Next

            xml.WriteXML()
        End If

    End Sub

    Public Function getRandomMap() As Map
        If _bloccamappa = True Then
            ' Next with equal bounds returns that bound, so cont is always _mappabloccata, which
            ' must be a valid index into _maps.
            Dim cont As Integer = rand.Next(_mappabloccata, _mappabloccata)

            Dim locked As Map = CType(_maps(cont), Map)
            locked.CopyMap()

            Return locked
        Else
            If _region > 0 Then
                'finding random map
                Dim possibles As New System.Collections.ArrayList

                For Each amap As Map In _maps
                    If amap.Region = _region AndAlso amap.Season = _season Then
                        possibles.Add(amap)
                    End If
                Next

                ' With fewer than four exact matches the maps of the season from other regions are
                ' added too. Each keeps its own Region.
                If possibles.Count < 4 Then
                    For Each amap As Map In _maps
                        If amap.Season = _season AndAlso amap.Region <> _region Then
                            possibles.Add(amap)
                        End If
                    Next
                End If

                ' If even the season fallback finds nothing, control drops to the unfiltered pick
                ' below.
                If possibles.Count > 0 Then
                    Dim chosen As Map = CType(possibles.Item(rand.Next(possibles.Count)), Map)
                    chosen.CopyMap()
                    Return chosen
                End If

            End If

            ' Any map may be chosen here; with an empty list, Next(0) returns 0 and the index
            ' lookup throws.
            Dim picked As Map = CType(_maps(rand.Next(_maps.Count)), Map)
            picked.CopyMap()

            Return picked
        End If
    End Function

    Public Property Region() As Integer
        Get
            Return _region
        End Get
        Set(ByVal Value As Integer)
            _region = Value
        End Set
    End Property

    Public Property Season() As Integer
        Get
            Return _season
        End Get
        Set(ByVal Value As Integer)
            _season = Value
        End Set
    End Property


    Public Property Bloccamappa() As Boolean
        Get
            Return _bloccamappa
        End Get
        Set(ByVal Value As Boolean)
            _bloccamappa = Value
        End Set
    End Property

    Public Property Mappabloccata() As Integer
        Get
            Return _mappabloccata
        End Get
        Set(ByVal Value As Integer)
            _mappabloccata = Value
        End Set
    End Property


End Class
