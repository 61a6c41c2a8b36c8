''' <summary>
''' Generates a random battle mission and writes it, with a localized briefing, as brace-delimited
''' text through the FileHandler base's FileArray and WriteFile. The constructor picks two start
''' edges and wires the entity and squad managers. AddPlayer must then run for both sides so that
''' _players holds indices 0 and 1, before AddNewUnits draws objectives, waypoints near each
''' objective, and each side's vehicles, squads, artillery and aircraft. WriteMission writes
''' entities, zones, tasks and triggers; building start orders fills wpenemy, which the defeat and
''' AI capture triggers then read. Each "$/n" key comes from ctr2 and has a matching descrizioni
''' entry, which WriteLocalizedBriefing writes, so those entries are complete only after
''' WriteMission.
''' </summary>
Class Mission
    Inherits FileHandler

#Region "declaration"
    ''' <summary>
    ''' Tactic codes kept in Player.Tactics. getAction turns 0 to 4 into the speeds bow, spot,
    ''' normal, fast and assault, and WriteMission turns them into the task verbs Defend, Move,
    ''' Around, Attack and Assault.
    ''' </summary>
    Public Const Defend As Integer = 0
    Public Const Probe As Integer = 1
    Public Const Flank As Integer = 2
    Public Const Attack As Integer = 3
    Public Const Assault As Integer = 4

    ''' <summary>
    ''' Holds every entity placed for both sides. AddNewUnits adds to it, and WriteMission walks it
    ''' by index several times, so definitions, links, inventories and brains all refer to the same
    ''' index order.
    ''' </summary>
    Public _entitymanager As EntityManager
    Private _squadmanager As SquadManager

    ''' <summary>
    ''' Every random draw in the class goes through _map.rand, so the whole mission follows that one
    ''' generator's sequence.
    ''' </summary>
    Private _map As Map
    ''' <summary>
    ''' Used only for the date tag of the localized briefing.
    ''' </summary>
    Private _date As Date

    ''' <summary>
    ''' Filled by AddPlayer in call order; the list position becomes Player.Index, and
    ''' getFirstPlayer and getAIPlayer read positions 0 and 1.
    ''' </summary>
    Private _players As New ArrayList
    ''' <summary>
    ''' Objectives drawn from the map by AddNewUnits. Position x in this list names zone obj{x},
    ''' task t{x} and tag pointer{x}; each point's waypoints field keeps its index in the map's own
    ''' objective list.
    ''' </summary>
    Public _objectives As New ArrayList
    ''' <summary>
    ''' Scratch list with two uses: AddNewUnits keeps the map objective indices already drawn, and
    ''' WriteMission clears it to collect the distinct objective positions found in wpenemy.
    ''' </summary>
    Private scelti As New ArrayList
    ''' <summary>
    ''' Declared with bounds 0 to 2; the constructor creates lists 0 and 1, one per player index. A
    ''' waypoint's number in the file is its list position plus getWaypointOffset.
    ''' </summary>
    Private _waypoints(2) As ArrayList
    ''' <summary>
    ''' Flat list of pairs added by getAction and getTrack for player index 1 only: first the
    ''' waypoint number ordered, then the position in _objectives tied to that waypoint. Readers
    ''' step through it by 2.
    ''' </summary>
    Private wpenemy As New ArrayList
    ''' <summary>
    ''' Start edges handed out to the first and second AddPlayer calls; the constructor sets the
    ''' second two steps on from the first.
    ''' </summary>
    Private _edge(2) As Integer

    ''' <summary>
    ''' When False, WriteMission writes {Fog 0} at the top of the mission block.
    ''' </summary>
    Private _fogofwar As Boolean = True
    ''' <summary>
    ''' Nothing makes WriteLocalizedBriefing write no file and build no order of battle.
    ''' </summary>
    Private _localizedBriefingFilename As String = Nothing
    ''' <summary>
    ''' When True, entities of player number 1 that are not category 8 get {control user} in their
    ''' brain block.
    ''' </summary>
    Private _ai_attivata As Boolean = True
    ''' <summary>
    ''' truppe0, unita0, truppe1 and unita1 hold display labels per side, squads apart from vehicles
    ''' and support, collected by AddNewUnits and tallied by WriteLocalizedBriefing.
    ''' </summary>
    Public truppe0 As New ArrayList
    Public unita0 As New ArrayList
    Private truppe1 As New ArrayList
    Private unita1 As New ArrayList
    ''' <summary>
    ''' One nation label per player, added on each AddNewUnits pass in _players order, so Item(0)
    ''' and Item(1) match player indices.
    ''' </summary>
    Private nazione As New ArrayList
    ''' <summary>
    ''' Level labels such as " Company level", at most one per player pass; the briefing reads
    ''' Item(0) and Item(1) as the heading for each side.
    ''' </summary>
    Public forze As New ArrayList
    Private anteprima As Boolean
    ''' <summary>
    ''' Plain-text order of battle with real CR LF line breaks, built alongside the briefing string
    ''' that uses literal \r\n text instead.
    ''' </summary>
    Private _ordine_di_batt As String

    ''' <summary>
    ''' Vehicle count bounds per level, passed to rand.Next(min, max), so the max value itself is
    ''' never drawn.
    ''' </summary>
    Private _companymin As Integer
    Private _companymax As Integer
    Private _battalionmin As Integer
    Private _battalionmax As Integer
    Private _regimentmin As Integer
    Private _regimentmax As Integer
    Private _brigademin As Integer
    Private _brigademax As Integer
    ''' <summary>
    ''' Upper bounds for artillery and air counts; AddNewUnits draws rand.Next(1, n + 1), so n
    ''' itself is included and 0 still yields 1.
    ''' </summary>
    Private _companyartillery As Integer
    Private _battalionartillery As Integer
    Private _regimentartillery As Integer
    Private _brigadeartillery As Integer
    Private _companyaerial As Integer
    Private _battalionaerial As Integer
    Private _regimentaerial As Integer
    Private _brigadeaerial As Integer
    ''' <summary>
    ''' Percentage of the drawn force that becomes infantry squads, rounded up.
    ''' </summary>
    Private _unitsinfantry As Integer
    ''' <summary>
    ''' Seconds written to the timer and delay of the human and AI capture triggers.
    ''' </summary>
    Private _capturetimeuman As Integer
    Private _capturetimeai As Integer
    ''' <summary>
    ''' When True, units of player index 0 get no start orders or gun tracks; index 1 gets them
    ''' either way.
    ''' </summary>
    Private _standbyorders As Boolean
    ''' <summary>
    ''' When True, capture, aircraft and gun track messages are written, each with its own
    ''' descrizioni entry.
    ''' </summary>
    Private _messaggi As Boolean
    ''' <summary>
    ''' Localized string entries of the form {"n" "text"}, keyed by the ctr2 value that the matching
    ''' "$/n" reference uses.
    ''' </summary>
    Public descrizioni As New ArrayList
    ''' <summary>
    ''' Running key counter shared by tasks and messages; each use first increments it, so keys
    ''' start at its value plus 1.
    ''' </summary>
    Public ctr2 As Integer
    ''' <summary>
    ''' Set to the last entity index that exists before player 0's purchases in AddNewUnits.
    ''' </summary>
    Public superst As Integer
    Public fuelreserve As Integer
    Public productionreserve As Integer


#End Region

#Region "Constructor"
    ''' <summary>
    ''' Stores the map and date, creates the per-player waypoint lists and the managers, and draws
    ''' the two start edges. The file name goes to the FileHandler base that WriteMission fills.
    ''' </summary>
    Public Sub New(ByVal missionfile As String, ByVal map As Map, ByVal Data As Date, ByVal VehicleTypes As ArrayList)
        MyBase.New(missionfile)
        _map = map
        _date = Data

        ' Only lists 0 and 1 are created; _waypoints(2) stays Nothing.
        For i As Integer = 0 To 1
            _waypoints(i) = New ArrayList
        Next

        ' The squad manager needs the entity manager, and the entity manager then gets the squad
        ' manager back, so this order of three calls is needed.
        _entitymanager = New EntityManager(_map, VehicleTypes)
        _squadmanager = New SquadManager(_entitymanager, _map)
        _entitymanager.setSquadManager(_squadmanager)

        Dim edge As Integer
        ' rand.Next(4) gives 0 to 3; for example 3 sets _edge(0) = 3 and _edge(1) =
        ' _map.rollover(5), the edge two steps on with wraparound.
        edge = _map.rand.Next(4)
        _edge(0) = edge
        _edge(1) = _map.rollover(edge + 2)

    End Sub
#End Region

#Region "add"
    ''' <summary>
    ''' Adds the next player on its start edge. It may then move the player to the opposite edge and
    ''' set its tactics from the types of the two edge zones, when both have one. Tactics stay as
    ''' Player sets them when no branch assigns one.
    ''' </summary>
    Public Function AddPlayer(ByVal Number As Integer, ByVal Nation As Integer) As Player
        Dim edge As Integer

        ' _players.Count gives the new player's index, 0 on the first call and 1 on the second,
        ' and also picks its start edge from _edge.
        Dim p As New Player(_players.Count, Number, Nation)

        p.Edge = _edge(_players.Count)
        _players.Add(p)

        edge = p.Edge
        Dim z0 As Zone
        Dim z1 As Zone

        z0 = _map.getZone(edge)
        z1 = _map.getZone(_map.rollover(edge + 2))
        ' With a zone missing on either edge, the player keeps its start edge and the tactics
        ' Player gave it.
        If z0 Is Nothing Or z1 Is Nothing Then

        Else
            ' A type 1 zone on the start edge moves the player to the other edge, and it defends
            ' when that edge's zone type is above 1.
            If z0.Type = 1 Then
                p.Edge = _map.rollover(edge + 2)
                If z1.Type > 1 Then

                    p.Tactics = Defend
                End If
            ElseIf z1.Type = 1 Then
                p.Edge = _map.rollover(edge + 2)
                If z0.Type > 1 Then

                    p.Tactics = Attack
                End If
            ElseIf z0.Type = 1 Then
                If z1.Type > 1 Then
                    p.Tactics = Attack
                End If
            ElseIf z0.Type = 2 And z1.Type = 2 Then
                If Number = 2 Then
                    Dim p0 As Player, k As Integer

                    p0 = _players(0)
                    k = _map.rand.Next(2)
                    If k = 0 Then
                        p0.Tactics = Attack
                        p.Tactics = Defend
                    Else
                        p0.Tactics = Defend
                        p.Tactics = Attack
                    End If
                End If
            ElseIf z0.Type = 2 Then
                p.Tactics = Defend
            End If
        End If
        Return p
    End Function
    ''' <summary>
    ''' Draws the objectives, then for each player adds waypoints near every objective and buys
    ''' vehicles, squads, artillery and aircraft from flags in gruppo_tattico, writing a summary
    ''' line for each unit to FileArray. Index 0 gates player 0 infantry, 1 to 3 vehicles, 4
    ''' artillery, 5 aircraft and 12 to 15 the force level; 6 to 11 and 16 to 19 do the same for
    ''' player 1. Needs both players added first.
    ''' </summary>
    Public Sub AddNewUnits(ByVal gruppo_tattico As ArrayList)

        Dim cntvehicle As Integer
        Dim cntsquad As Integer
        Dim objectivenumber As Integer

        ' Draws how many objectives to use: with 5 map objectives, rand.Next(2, 5) gives 2 to 4,
        ' so 3 to 5 are drawn.
        objectivenumber = _map.rand.Next(2, _map.Objectives.Count) + 1
        Dim a As Integer
        Dim point As Point3D

        ' Redraws until enough distinct indices are picked; scelti blocks duplicates.
        Do
            a = _map.rand.Next(0, _map.Objectives.Count)
            If scelti.Contains(a) = False Then
                scelti.Add(a)
                point = _map.Objectives(a)
                ' Tags the objective with its map index; waypoints made near it copy this tag, and
                ' getAction and getTrack match it back to a position in _objectives.
                point.waypoints = a
                _objectives.Add(point)
            End If
        Loop Until scelti.Count = objectivenumber

        Dim p As Integer
        ' Each pass handles one player, and nazione, forze and the summary lines fill in the same
        ' order.
        For p = 0 To _players.Count - 1
            Dim truppedacomprare As Integer

            Dim mincomp As Integer
            Dim maxcomp As Integer
            Dim cntveh As Integer

            Dim i As Integer
            Dim grupps As Integer, veicolosup As Integer
            Dim veicoli, truppe, truppefanteria As Integer
            Dim pl As Player
            Dim x As Integer

            pl = _players(p)

            ' Any nation other than UK, USA or USSR gets the German label.
            If (pl.Nation = Player.UK) Then
                nazione.Add("ENGLISH")
            ElseIf (pl.Nation = Player.USA) Then
                nazione.Add("AMERICAN")
            ElseIf (pl.Nation = Player.USSR) Then
                nazione.Add("SOVIET")
            Else
                nazione.Add("GERMAN")
            End If
            Dim b As Integer
            ' Each objective gets 1 to 4 waypoints for this player, so every waypoint list is
            ' ordered by objective.
            For b = 0 To _objectives.Count - 1
                Dim c As Point3D
                c = _objectives(b)
                generateWaypointNear(c, pl)
            Next


            mincomp = 0
            maxcomp = 0
            i = 0
            grupps = 0
            veicolosup = 0

            ' p = 1 is a Boolean, True converts to -1, and 4 And -1 is 4, so player 0 scans flags
            ' 12 to 15 and player 1 scans 16 to 19.
            For i = 12 + (4 And p = 1) To 15 + (4 And p = 1)
                ' The lowest set level flag wins and Exit For stops the scan; with no level flag
                ' set, min and max stay 0, so cntveh is 0 and the player gets no units.
                If (i = 12 + (4 And p = 1) And gruppo_tattico(i)) Then
                    mincomp = _companymin
                    maxcomp = _companymax
                    If (((p = 0) And (gruppo_tattico(4))) Or ((p = 1) And (gruppo_tattico(10)))) Then
                        ' For example _companyartillery = 2 gives rand.Next(1, 3), that is 1 or 2
                        ' guns; aircraft counts are drawn the same way.
                        grupps = _map.rand.Next(1, _companyartillery + 1)
                    End If
                    If (((p = 0) And (gruppo_tattico(5))) Or ((p = 1) And (gruppo_tattico(11)))) Then
                        veicolosup = _map.rand.Next(1, _companyaerial + 1)
                    End If
                    forze.Add(" Company level")
                    Exit For
                ElseIf (i = 13 + (4 And p = 1) And gruppo_tattico(i)) Then
                    mincomp = _battalionmin
                    maxcomp = _battalionmax
                    If (((p = 0) And (gruppo_tattico(4))) Or ((p = 1) And (gruppo_tattico(10)))) Then
                        grupps = _map.rand.Next(1, _battalionartillery + 1)
                    End If
                    If (((p = 0) And (gruppo_tattico(5))) Or ((p = 1) And (gruppo_tattico(11)))) Then
                        veicolosup = _map.rand.Next(1, _battalionaerial + 1)
                    End If
                    forze.Add(" Battalion level")
                    Exit For
                ElseIf (i = 14 + (4 And p = 1) And gruppo_tattico(i)) Then
                    mincomp = _regimentmin
                    maxcomp = _regimentmax
                    If (((p = 0) And (gruppo_tattico(4))) Or ((p = 1) And (gruppo_tattico(10)))) Then
                        grupps = _map.rand.Next(1, _regimentartillery + 1)
                    End If
                    If (((p = 0) And (gruppo_tattico(5))) Or ((p = 1) And (gruppo_tattico(11)))) Then
                        veicolosup = _map.rand.Next(1, _regimentaerial + 1)
                    End If
                    forze.Add(" Regiment level")
                    Exit For
                ElseIf (i = 15 + (4 And p = 1) And gruppo_tattico(i)) Then
                    mincomp = _brigademin
                    maxcomp = _brigademax
                    If (((p = 0) And (gruppo_tattico(4))) Or ((p = 1) And (gruppo_tattico(10)))) Then
                        grupps = _map.rand.Next(1, _brigadeartillery + 1)
                    End If
                    If (((p = 0) And (gruppo_tattico(5))) Or ((p = 1) And (gruppo_tattico(11)))) Then
                        veicolosup = _map.rand.Next(1, _brigadeaerial + 1)
                    End If
                    forze.Add(" Brigade level")
                    Exit For
                End If
            Next
            ' With _companymin 10 and _companymax 15, cntveh is 10 to 14.
            cntveh = _map.rand.Next(mincomp, maxcomp)
            truppedacomprare = 0
            veicoli = 0
            truppe = 0
            truppefanteria = 0
            ' For example cntveh 12 and _unitsinfantry 40 gives Ceiling(4.8) = 5 squads.
            If (((gruppo_tattico(0)) And (p = 0)) Or ((gruppo_tattico(6)) And (p = 1))) Then
                truppefanteria = Math.Ceiling((cntveh / 100) * _unitsinfantry)
            End If
            ' With any vehicle flag set the rest are vehicles (12 - 5 = 7); with none, the whole
            ' count becomes infantry.
            If ((p = 0) And ((gruppo_tattico(1)) Or (gruppo_tattico(2)) Or (gruppo_tattico(3)))) Or ((p = 1) And ((gruppo_tattico(7)) Or (gruppo_tattico(8)) Or (gruppo_tattico(9)))) Then
                truppe = cntveh - truppefanteria
            Else
                truppefanteria = cntveh
            End If
            ' Player 0 may already own entities and squads; these are deducted so that only the
            ' difference is bought. For example 5 squads wanted with 3 present buys 2, and 7
            ' vehicles wanted with 9 present buys 0.
            If p = 0 Then
                superst = _entitymanager._entities.Count - 1
                veicoli = _entitymanager.getVehicleCount()
                truppedacomprare = _squadmanager.getCountExcludingCrews()

                If gruppo_tattico(0) Then
                    If truppefanteria > truppedacomprare Then
                        truppefanteria = truppefanteria - truppedacomprare
                    Else
                        truppefanteria = 0
                    End If
                Else
                    ' Without the infantry flag, the infantry share is added to the vehicle count
                    ' instead.
                    truppe = truppe + truppefanteria
                    truppefanteria = 0
                End If
                If truppe > veicoli Then
                    truppe = truppe - veicoli
                Else
                    truppe = 0
                End If
            Else
                ' Player 1 has no deduction: veicoli was reset to 0, so truppe is kept as long as
                ' it is positive.
                If gruppo_tattico(6) = False Then
                    truppe = truppe + truppefanteria
                    truppefanteria = 0
                End If

                If truppe > veicoli Then
                    truppe = truppe - veicoli
                Else
                    truppe = 0
                End If
            End If
            ' With nothing to buy, this player also gets no artillery, aircraft or soldier count.
            If ((truppefanteria > 0) Or (truppe > 0)) Then

                Dim vehicletoadd As EntityType
                Dim entity As Entity
                Dim squad As EntityType
                Dim se As Integer
                Dim squadnames As String
                Dim idx As Integer
                If (pl.VehicleTypes.Count > 0) Then


                    For cntvehicle = 0 To truppe - 1
                        Dim ctr As Integer
                        ctr = 0
                        ' Draws a vehicle type, redrawing when its category is 0, 7 or 8, the
                        ' categories used here for artillery, towing and air support. After 20
                        ' such draws the slot is skipped.
                        Do

                            idx = _map.rand.Next(pl.VehicleTypes.Count)
                            If ((pl.VehicleTypes(idx).category = 0) Or (pl.VehicleTypes(idx).category = 7) Or (pl.VehicleTypes(idx).category = 8)) Then
                                ctr = ctr + 1
                                If (ctr < 20) Then
                                    Continue Do
                                End If
                            End If
                            Exit Do
                        Loop
                        If ctr >= 20 Then
                            Continue For
                        End If
                        vehicletoadd = pl.VehicleTypes(idx)


                        entity = _entitymanager.AddVehicle(vehicletoadd, pl)
                        Dim m As String = ""
                        ' Categories 1 to 5 get a prefix; other categories are listed with an
                        ' empty one.
                        If vehicletoadd.category = 1 Then
                            m = "Motorized with "
                        ElseIf vehicletoadd.category = 2 Then
                            m = "Mechanized with "
                        ElseIf vehicletoadd.category = 3 Or vehicletoadd.category = 4 Or vehicletoadd.category = 5 Then
                            m = "Armored with "
                        End If
                        ' Summary line before the mission block: nation, prefix and type,
                        ' separated by tabs.
                        FileArray.Add(";Forze " & nazione.Item(p) & Chr(9) & m & Chr(9) & entity.Type & Chr(13))
                        ' These labels feed the briefing tally, so equal labels are counted
                        ' together.
                        If p = 0 Then
                            unita0.Add(m & entity.Type)
                        Else
                            unita1.Add(m & entity.Type)
                        End If
                    Next
                Else
                    If p = 0 Then
                        unita0.Add("no vehicles available!")
                    Else
                        unita1.Add("no vehicles available!")
                    End If
                    FileArray.Add(";" & nazione.Item(p) & " no vehicles available!" & Chr(13))

                End If
                If pl.SquadTypes.Count > 0 Then

                    ' Each squad slot draws a type at random from all of the player's squad types,
                    ' and its category names the briefing label.
                    For cntsquad = 0 To truppefanteria - 1
                        se = _map.rand.Next(pl.SquadTypes.Count)
                        squad = pl.SquadTypes(se)
                        squadnames = ""
                        If squad.category = 0 Then
                            squadnames = "Riflemen"
                        ElseIf squad.category = 1 Then
                            squadnames = "Assault"
                        ElseIf squad.category = 2 Then
                            squadnames = "Engineers"
                        ElseIf squad.category = 3 Then
                            squadnames = "Paratroopers"
                        Else
                            squadnames = "Commandos"
                        End If

                        _squadmanager.AddSquad(squad, pl)
                        FileArray.Add(";Forze " & nazione.Item(p) & Chr(9) & squadnames & Chr(9) & Chr(13))
                        If p = 0 Then
                            truppe0.Add(squadnames)
                        Else
                            truppe1.Add(squadnames)
                        End If

                    Next
                End If

                If grupps > 0 Then
                    Dim cntart As Integer

                    Dim veicoloart As EntityType, idart As Integer, entity2 As Entity
                    Dim artillerytype As String, artillerylabel As String

                    artillerylabel = "Artillery support "
                    ' Redraws until the type has category 0; such a type must exist in the
                    ' player's list for this loop to end.
                    For cntart = 1 To grupps
                        Do
                            idart = _map.rand.Next(pl.VehicleTypes.Count)
                        Loop Until pl.VehicleTypes.Item(idart).category = 0


                        veicoloart = CType(pl.VehicleTypes.Item(idart), EntityType)
                        entity2 = _entitymanager.AddVehicle(veicoloart, pl)
                        ' A gun with a track name gets a category 7 vehicle whose Type equals that
                        ' name; the gun entity becomes its parent before it is added, which later
                        ' lets getTracks find the pair.
                        If veicoloart.track IsNot Nothing Then
                            Dim y2 As String = veicoloart.track
                            For i2 As Integer = 0 To pl.VehicleTypes.Count - 1
                                If pl.VehicleTypes.Item(i2).Type = y2 And pl.VehicleTypes.Item(i2).Category = 7 Then
                                    veicoloart = CType(pl.VehicleTypes.Item(i2), EntityType)
                                    veicoloart.parent = entity2
                                    entity2 = _entitymanager.AddVehicle(veicoloart, pl)
                                    Exit For
                                End If
                            Next
                            ' When a tow vehicle was added this is its parent's type, the gun;
                            ' otherwise entity2 is the gun and its own type is used.
                            artillerytype = If(entity2.Parent, entity2).Type
                        Else
                            artillerytype = veicoloart.type
                        End If
                        FileArray.Add(";Forze " & nazione.Item(p) & Chr(9) & artillerylabel & Chr(9) & artillerytype & Chr(13))
                        If p = 0 Then
                            unita0.Add(artillerylabel & artillerytype)
                        Else
                            unita1.Add(artillerylabel & artillerytype)
                        End If

                    Next

                End If

                If veicolosup > 0 Then
                    Dim aa As Integer
                    Dim aerei As EntityType
                    Dim iaa As Integer
                    Dim entity3 As Entity
                    Dim airlabel As String
                    Dim airtype As String

                    airlabel = "Air support "
                    airtype = ""
                    ' Each aircraft slot redraws until the type has category 8.
                    For aa = 1 To veicolosup
                        Do
                            iaa = _map.rand.Next(pl.VehicleTypes.Count)
                        Loop Until pl.VehicleTypes.Item(iaa).category = 8

                        aerei = CType(pl.VehicleTypes.Item(iaa), EntityType)
                        entity3 = _entitymanager.AddVehicle(aerei, pl)
                        airtype = entity3.Type
                        FileArray.Add(";Forze " & nazione.Item(p) & Chr(9) & airlabel & Chr(9) & airtype & Chr(13))
                        If p = 0 Then
                            unita0.Add(airlabel & airtype)
                        Else
                            unita1.Add(airlabel & airtype)
                        End If

                    Next
                End If
                ' Counts this player's human entities, including ones that existed before this
                ' pass; the "Soldiers:" label is the one the briefing prints without a unit count.
                Dim countmen As Integer = 0
                For x = 0 To _entitymanager._entities.Count - 1
                    If (_entitymanager._entities(x).Human And _entitymanager._entities(x).Player.Index = p) Then
                        countmen = countmen + 1
                    End If
                Next

                FileArray.Add(";Uomini: " + countmen.ToString + Chr(13))
                If p = 0 Then
                    unita0.Add("Soldiers: " & countmen)
                Else
                    unita1.Add("Soldiers: " & countmen)
                End If
                ' A bare CR separates this player's summary from the next.
                FileArray.Add(Chr(13))
            End If

        Next

    End Sub
#End Region

#Region "write"
    ''' <summary>
    ''' Appends the whole mission block to FileArray and writes the file. Needs AddNewUnits first
    ''' for objectives and waypoints. Start orders and gun tracks are built before the defeat and AI
    ''' capture triggers because they fill wpenemy, which those triggers read.
    ''' </summary>
    Public Sub WriteMission()

#Region "intestazione"
        Dim cntvehicle As Integer
        Dim y As Integer
        Dim cnt As Integer
        Dim points As PointF
        Dim origin As PointF
        Dim enemyplayer As Integer
        Dim countplayer As Integer
        Dim countai As Integer

        Dim entity As Entity

        FileArray.Add("{mission")
        FileArray.Add(Chr(13))

        If _fogofwar = False Then
            FileArray.Add(Chr(9) & "{Fog 0}" & Chr(13))
        End If

        ' The first player's own edge when defending, otherwise the edge two steps on.
        Dim objIndex As Integer = -1
        If getFirstPlayer().Tactics = Defend Then
            objIndex = getFirstPlayer().Edge
        ElseIf getFirstPlayer().Tactics = Probe Then
            objIndex = _map.rollover(getFirstPlayer().Edge + 2)
        ElseIf getFirstPlayer().Tactics = Flank Then
            objIndex = _map.rollover(getFirstPlayer().Edge + 2)
        ElseIf getFirstPlayer().Tactics = Attack Then
            objIndex = _map.rollover(getFirstPlayer().Edge + 2)
        ElseIf getFirstPlayer().Tactics = Assault Then
            objIndex = _map.rollover(getFirstPlayer().Edge + 2)
        End If

#End Region

        Dim int As Integer
        Dim entitytype As EntityType
        Dim x As Integer
#Region "scrittura entità e obbiettivi"
        ' Writes one definition per entity index and may change its texture number first: North
        ' Africa prefers "d", winter prefers "1".
        For int = 0 To _entitymanager.getCount - 1
            entitytype = _entitymanager.getEntityType(int)
            If (entitytype Is Nothing) = False Then
                Dim entity2 As Entity
                entity2 = _entitymanager.getEntity(int)

                If _map.Region = MapManager.NorthAfrica AndAlso entitytype.hasTexNumber("d") Then
                    entity2.TexModNum = "d"
                ElseIf _map.Season = MapManager.Winter AndAlso entitytype.hasTexNumber("1") Then
                    entity2.TexModNum = "1"
                Else

                    ' Outside winter, a texture number of "1" is replaced by one the type picks at
                    ' random.
                    If _map.Season <> MapManager.Winter Then
                        If (entity2.TexModNum Is Nothing = False) Then
                            If entity2.TexModNum.Equals("1") Then
                                entity2.TexModNum = entitytype.getTexNumber(_map.rand)
                            End If
                        End If
                    End If

                End If
            End If


            ' Appended even when the entity has no type, so every index gets a definition line.
            FileArray.Add(_entitymanager.getDefinition(int))

        Next int


        For x = 0 To _objectives.Count - 1
            Dim p1 As Point3D
            Dim item As Integer

            ' Each objective takes the next id from the entity manager and advances it, so the ids
            ' stay distinct; it is written as four hex digits, for example 0x00a3.
            item = _entitymanager.Hex
            _entitymanager.prossimo()
            FileArray.Add(Chr(9) & "{Entity" & Chr(32) & Chr(34) & "pointer" & Chr(34) & Chr(32) & "0x" & String.Format("{0:x4}", item))

            p1 = _objectives(x)
            FileArray.Add(Chr(9) & Chr(9) & "{position " & Local.FloatToString(p1.X) & " " & Local.FloatToString(p1.Y) & "}")
            FileArray.Add(Chr(9) & "}")
            ' The tag pointer{x} is what the task's {point pointer{x}} refers to.
            FileArray.Add(Chr(9) & "{Tags " & Chr(34) & "pointer" & Chr(34) & Chr(32) & Chr(34) & "pointer" & x.ToString & Chr(34) & Chr(32) & "0x" & String.Format("{0:x4}", item) & "}")
        Next

#End Region

#Region "links e inventari"
        Dim cntveicolo As Integer

        ' Links and non-empty inventories follow, each in entity index order.
        For cntvehicle = 0 To _entitymanager.getCount - 1
            If _entitymanager.getLink(cntvehicle) Is Nothing = False Then
                FileArray.Add(_entitymanager.getLink(cntvehicle))
            End If
        Next

        For cntvehicle = 0 To _entitymanager.getCount - 1
            If _entitymanager.getInventory(cntvehicle) Is Nothing = False Then
                If _entitymanager.getInventory(cntvehicle) <> "" Then
                    FileArray.Add(_entitymanager.getInventory(cntvehicle))
                End If

            End If
        Next
#End Region

#Region "brain"

        ' Every entity gets a brain block with open fire, free movement within radius 3000 and AI
        ' movement on.
        For cntveicolo = 0 To _entitymanager.getCount - 1
            entity = _entitymanager.getEntity(cntveicolo)
            FileArray.Add(Chr(9) & "{Brain " & entity.getHexString)

            FileArray.Add(Chr(9) & Chr(9) & "{Properties")
            ' Category 8 entities are left out of this setting.
            If (entity.player.Number = 1 AndAlso _ai_attivata = True AndAlso entity.Category <> 8) Then

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{control user}")

            End If
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{fire_mode open}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{move_mode free}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{move_radius 3000}")

            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{ai_move")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{mode enable}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")

            ' look_around is written only for non-human entities.
            If (entity.Human = False) Then
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{look_around 1}")
            End If
            FileArray.Add(Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & "}")
        Next

#End Region

        Dim weather As String
        weather = getWeather()

        FileArray.Add(Chr(9) & "{Environment " & Chr(34) & weather & Chr(34) & "}")


#Region "tasks and triggers"
        FileArray.Add(Chr(9) & "{Helpers")

        ' A circle zone obj{x} of radius 400 at each objective; capture triggers and gun tracks
        ' select by these names.
        For x = 0 To _objectives.Count - 1
            Dim obj3 As Point3D

            FileArray.Add(Chr(9) & Chr(9) & "{zone " & Chr(34) & "circle" & Chr(34))
            obj3 = _objectives(x)
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{position " & Local.FloatToString(obj3.X) & " " & Local.FloatToString(obj3.Y) & " " & Local.FloatToString(obj3.Z) & "}")


            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{Name " & Chr(34) & "obj" & x.ToString & Chr(34) & "}")

            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{Radius 400.0}")
            FileArray.Add(Chr(9) & Chr(9) & "}")
        Next

        FileArray.Add(Chr(9) & Chr(9) & "{tasks")
        ' One primary task t{x} per objective, with its verb taken from the first player's
        ' tactics. For example ctr2 = 0 gives the first task "$/1" and the entry {"1" "Defend
        ' ..."}. A tactics value outside 0 to 4 still advances ctr2 but writes no task.
        For x = 0 To _objectives.Count - 1
            ctr2 = ctr2 + 1
            If getFirstPlayer().Tactics = Defend Then
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "t" & x.ToString & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{desc " & Chr(34) & "$/" & ctr2.ToString & Chr(34) & "}")
                descrizioni.Add(Chr(9) & Chr(123) & Chr(34) & ctr2.ToString & Chr(34) & _
                         Chr(32) & Chr(34) & "Defend " & _objectives.Item(x).description & Chr(34) & Chr(125))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{primary}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{point pointer" & x.ToString & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")
            ElseIf getFirstPlayer().Tactics = Probe Then
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "t" & x.ToString & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{desc " & Chr(34) & "$/" & ctr2.ToString & Chr(34) & "}")
                descrizioni.Add(Chr(9) & Chr(123) & Chr(34) & ctr2.ToString & Chr(34) & _
                        Chr(32) & Chr(34) & "Move " & _objectives.Item(x).description & Chr(34) & Chr(125))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{primary}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{point pointer" & x.ToString & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")
            ElseIf getFirstPlayer().Tactics = Flank Then
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "t" & x.ToString & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{desc " & Chr(34) & "$/" & ctr2.ToString & Chr(34) & "}")
                descrizioni.Add(Chr(9) & Chr(123) & Chr(34) & ctr2.ToString & Chr(34) & _
                        Chr(32) & Chr(34) & "Around " & _objectives.Item(x).description & Chr(34) & Chr(125))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{primary}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{point pointer" & x.ToString & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")
            ElseIf getFirstPlayer().Tactics = Attack Then
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "t" & x.ToString & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{desc " & Chr(34) & "$/" & ctr2.ToString & Chr(34) & "}")
                descrizioni.Add(Chr(9) & Chr(123) & Chr(34) & ctr2.ToString & Chr(34) & _
                        Chr(32) & Chr(34) & "Attack " & _objectives.Item(x).description & Chr(34) & Chr(125))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{primary}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{point pointer" & x.ToString & "}")

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")
            ElseIf getFirstPlayer().Tactics = Assault Then
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "t" & x.ToString & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{desc " & Chr(34) & "$/" & ctr2.ToString & Chr(34) & "}")
                descrizioni.Add(Chr(9) & Chr(123) & Chr(34) & ctr2.ToString & Chr(34) & _
                       Chr(32) & Chr(34) & "Assault " & _objectives.Item(x).description & Chr(34) & Chr(125))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{primary}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{point pointer" & x.ToString & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")
            End If
        Next

        FileArray.Add(Chr(9) & Chr(9) & "}")

        'cameras
        FileArray.Add(Chr(9) & Chr(9) & "{cameras")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "begin" & Chr(34))
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "key000" & Chr(34))
        ' The start camera sits 300 up at the centre of the first player's edge and looks at the
        ' point getCenter gives for an offset of 500.
        origin = _map.getCenter(getFirstPlayer.Edge, 0)
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{position " & origin.X.ToString & " " & origin.Y.ToString & " 300}")

        points = _map.getCenter(getFirstPlayer.Edge, 500)
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{look_at " & points.X.ToString & " " & points.Y.ToString & " 0}")

        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")
        FileArray.Add(Chr(9) & Chr(9) & "}")

        'triggers
        FileArray.Add(Chr(9) & Chr(9) & "{triggers")
        ' The start trigger runs the camera, then the start orders for every unit.
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "start" & Chr(34))
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{actions")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "scenario" & Chr(34))
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{camera")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{name " & Chr(34) & "begin" & Chr(34) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{smooth_begin 0}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{do_not_restore_camera}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{force_auto_complete}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
        FileArray.Add(getActions())
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")
        ' ctr2 is passed by value, so keys made inside getTracks do not change the field.
        FileArray.Add(getTracks(ctr2))

        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "DEFEAT" & Chr(34))
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{condition")
        scelti.Clear()
        Dim defeatexpression As String
        Dim defeatterm As Integer
        ' Term 1 is player 1's living humans; each distinct objective in wpenemy adds a term for
        ' its failed task. For example wpenemy = [5, 0, 7, 2, 6, 0] gives scelti [0, 2] and "!1 |
        ' (2 & 3)".
        defeatexpression = "!1 | ("
        defeatterm = 2
        For cnt = 0 To wpenemy.Count - 1 Step 2

            If scelti.Contains(wpenemy.Item(cnt + 1)) = False Then
                defeatexpression = defeatexpression & defeatterm.ToString & " & "

                defeatterm = defeatterm + 1
                scelti.Add(wpenemy.Item(cnt + 1))
            End If
        Next
        ' Removes the last " & " before the closing bracket.
        defeatexpression = defeatexpression.Remove(defeatexpression.Length - 3, 3)
        defeatexpression = defeatexpression & ")"

        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{expression " & Chr(34) & defeatexpression & Chr(34) & "}")

        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{terms")

        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "1.entities" & Chr(34))
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{player " & Chr(34) & "1" & Chr(34) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type human}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{state " & Chr(34) & "not dead" & Chr(34) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")

        defeatterm = 2
        ' Terms 2 and up follow scelti order, so term n names task t of scelti(n - 2).
        For cnt = 0 To scelti.Count - 1

            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & defeatterm.ToString & ".task" & Chr(34))
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{name " & Chr(34) & "t" & scelti.Item(cnt).ToString & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{state failed}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            defeatterm = defeatterm + 1
        Next


        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{actions")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "gameover" & Chr(34))
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{result loose}")

        ' Key 01 is written as a fixed message next to the new counter key.
        ctr2 = ctr2 + 1
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{message" & Chr(32) & Chr(34) & "$/" & "01" & Chr(34) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{message" & Chr(32) & Chr(34) & "$/" & ctr2.ToString & Chr(34) & "}")
        descrizioni.Add(Chr(9) & Chr(123) & Chr(34) & ctr2.ToString & Chr(34) & _
                       Chr(32) & Chr(34) & "The Battle is lost!" & Chr(34) & Chr(125))

        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")

        'condition of objectives AI or Human
        For x = 0 To _objectives.Count - 1
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "Objectives/obj" & x.ToString & Chr(34))
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{autoreset}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{condition")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{expression" & Chr(32) & Chr(34) & "1 & !2" & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{terms")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "1.entities" & Chr(34))
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{zone " & Chr(34) & "obj" & x.ToString & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{player " & Chr(34) & "1" & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type" & Chr(32) & "human}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{state " & Chr(34) & "not dead" & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "2.entities" & Chr(34))
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{zone " & Chr(34) & "obj" & x.ToString & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{player " & Chr(34) & "2" & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type" & Chr(32) & "human}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{state " & Chr(34) & "not dead" & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")

            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{actions")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "timer" & Chr(34))
            ' Shows a timer and waits Capturetimeuman seconds, then checks that player 1 is still
            ' in the zone and player 2's count is 0 before turning on the _capt trigger.
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{time " & Capturetimeuman.ToString & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{title " & Chr(34) & "TIMER(Uman): " & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "delay" & Chr(34))
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{time " & Capturetimeuman.ToString & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")

            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "if" & Chr(34))
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{condition")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type entities}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{zone " & Chr(34) & "obj" & x.ToString & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{player " & Chr(34) & "1" & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type" & Chr(32) & "human}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{state " & Chr(34) & "not dead" & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "if" & Chr(34))
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{condition")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type entities}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{zone " & Chr(34) & "obj" & x.ToString & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{player " & Chr(34) & "2" & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type" & Chr(32) & "human}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{state " & Chr(34) & "not dead" & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{count")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{op " & Chr(34) & "==" & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{value 0}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")

            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "trigger" & Chr(34))
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{name " & Chr(34) & "Objectives/obj" & x.ToString & "_capt" & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{on}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")

            ' The _capt trigger's only term is its own trigger name with mode off, and its actions
            ' complete task t{x}.
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "Objectives/obj" & x.ToString & "_capt" & Chr(34))
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{condition")

            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{terms")

            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "1.trigger" & Chr(34))
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{mode off}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{name " & Chr(34) & "Objectives/obj" & x.ToString & "_capt" & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{actions")

            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "task" & Chr(34))
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{name " & Chr(34) & "t" & x.ToString & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{state complete}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")

            If _messaggi = True Then
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "scenario" & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{message")
                ctr2 = ctr2 + 1
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{text " & Chr(34) & "$/" & ctr2.ToString & Chr(34) & "}")
                descrizioni.Add(Chr(9) & Chr(123) & Chr(34) & ctr2.ToString & Chr(34) & _
                        Chr(32) & Chr(34) & _objectives.Item(x).description & " is under control!" & Chr(34) & Chr(125))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            End If
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")
        Next

        'condition of objectives AI
        scelti.Clear()
        ' Mirrors the human capture triggers for each distinct objective in wpenemy, with players
        ' swapped, Capturetimeai, and task t{y} set to fail. y is a position in _objectives, so it
        ' also names zone obj{y}.
        For p As Integer = 0 To wpenemy.Count - 1 Step 2
            y = wpenemy.Item(p + 1)
            If scelti.Contains(y) = False Then
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "Objectives/objAI" & y.ToString & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{autoreset}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{condition")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{expression" & Chr(32) & Chr(34) & "1 & !2" & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{terms")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "1.entities" & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{zone " & Chr(34) & "obj" & y.ToString & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{player " & Chr(34) & "2" & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type" & Chr(32) & "human}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{state " & Chr(34) & "not dead" & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "2.entities" & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{zone " & Chr(34) & "obj" & y.ToString & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{player " & Chr(34) & "1" & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type" & Chr(32) & "human}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{state " & Chr(34) & "not dead" & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{actions")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "timer" & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{time " & Capturetimeai.ToString & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{title " & Chr(34) & "TIMER(AI): " & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "delay" & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{time " & Capturetimeai.ToString & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "if" & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{condition")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type entities}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{zone " & Chr(34) & "obj" & y.ToString & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{player " & Chr(34) & "2" & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type" & Chr(32) & "human}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{state " & Chr(34) & "not dead" & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "if" & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{condition")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type entities}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{zone " & Chr(34) & "obj" & y.ToString & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{player " & Chr(34) & "1" & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type" & Chr(32) & "human}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{state " & Chr(34) & "not dead" & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{count")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{op " & Chr(34) & "==" & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{value 0}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "trigger" & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{name " & Chr(34) & "Objectives/objAI" & y.ToString & "_capt" & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{on}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "Objectives/objAI" & y.ToString & "_capt" & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{condition")

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{terms")

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "1.trigger" & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{mode off}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{name " & Chr(34) & "Objectives/objAI" & y.ToString & "_capt" & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{actions")

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "task" & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{name " & Chr(34) & "t" & y.ToString & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{state fail}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")

                If _messaggi = True Then
                    FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "scenario" & Chr(34))
                    FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{message")
                    ctr2 = ctr2 + 1
                    FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{text " & Chr(34) & "$/" & ctr2.ToString & Chr(34) & "}")
                    descrizioni.Add(Chr(9) & Chr(123) & Chr(34) & ctr2.ToString & Chr(34) & _
                       Chr(32) & Chr(34) & "The enemy has taken " & _objectives.Item(y).description & Chr(34) & Chr(125))
                    FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                    FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                End If
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")
                scelti.Add(y)
            End If
        Next

        ' One trigger is written per category 8 aircraft. enemyplayer is the player number it
        ' attacks: aircraft of player index 0 attack player "2", the others attack "1". Only the
        ' first aircraft of each side adds a message.
        For cnt = 0 To _entitymanager._entities.Count - 1
            If _entitymanager._entities.Item(cnt).Category = 8 Then

                If (_entitymanager._entities.Item(cnt).Player.Index = 0) Then
                    enemyplayer = 2
                    countplayer = countplayer + 1
                Else
                    enemyplayer = 1
                    countai = countai + 1
                End If
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "aereo_" & _entitymanager._entities.Item(cnt).MID.ToString & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{condition")

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{actions")

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "delay" & Chr(34))
                ' Each aircraft waits 30 to 90 seconds (rand.Next excludes 91), is set to an
                ' altitude of 30 to 50, and then attacks 3 to 5 times.
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{time " & _map.rand.Next(30, 91).ToString & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                If enemyplayer = 1 And countai = 1 Then
                    If _messaggi = True Then
                        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "scenario" & Chr(34))
                        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{message")
                        ctr2 = ctr2 + 1
                        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{text " & Chr(34) & "$/" & ctr2.ToString & Chr(34) & "}")
                        descrizioni.Add(Chr(9) & Chr(123) & Chr(34) & ctr2.ToString & Chr(34) & Chr(32) & Chr(34) & "Enemy airplane in approach" & Chr(34) & Chr(125))
                        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                    End If
                ElseIf enemyplayer = 2 And countplayer = 1 Then
                    If _messaggi = True Then
                        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "scenario" & Chr(34))
                        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{message")
                        ctr2 = ctr2 + 1
                        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{text " & Chr(34) & "$/" & ctr2.ToString & Chr(34) & "}")
                        descrizioni.Add(Chr(9) & Chr(123) & Chr(34) & ctr2.ToString & Chr(34) & Chr(32) & Chr(34) & "Airplane in support" & Chr(34) & Chr(125))
                        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                    End If
                End If


                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "air_state" & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector")

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{mids " & _entitymanager._entities.Item(cnt).MID.ToString & "}")

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")

                Dim alt As Integer
                alt = _map.rand.Next(30, 51)

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{altitude " & alt.ToString & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "entity_state" & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{mids " & _entitymanager._entities.Item(cnt).MID.ToString & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{discovered" & Chr(32) & "on}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "air_attack" & Chr(34))
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{mids " & _entitymanager._entities.Item(cnt).MID.ToString & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{enemies")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{player " & Chr(34) & enemyplayer.ToString & Chr(34) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{count " & _map.rand.Next(3, 6).ToString & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")

                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
                FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")

            End If
        Next

        ' Term 1 is player 2's living humans; each objective adds a task term. For example 3
        ' objectives give "!1 | (2 & 3 & 4)", with task terms t0 to t2.
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "VICTORIA" & Chr(34))
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{condition")
        Dim victoryexpression As String
        Dim victoryterm As Integer
        victoryexpression = "!1 | ("
        victoryterm = 1
        For cnt = 0 To _objectives.Count - 1
            victoryterm = victoryterm + 1
            victoryexpression = victoryexpression & victoryterm.ToString & " & "

        Next
        victoryexpression = victoryexpression.Remove(victoryexpression.Length - 3, 3)
        victoryexpression = victoryexpression & ")"
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{expression " & Chr(34) & victoryexpression & Chr(34) & "}")

        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{terms")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "1.entities" & Chr(34))
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{player " & Chr(34) & "2" & Chr(34) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type" & Chr(32) & "human}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{state " & Chr(34) & "not dead" & Chr(34) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")

        victoryterm = 1
        For cnt = 0 To _objectives.Count - 1
            victoryterm = victoryterm + 1
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & victoryterm.ToString & ".task" & Chr(34))
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{name " & Chr(34) & "t" & cnt.ToString & Chr(34) & "}")
            FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")

        Next


        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")


        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{actions")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "gameover" & Chr(34))
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{result win}")
        ctr2 = ctr2 + 1
        ' Key 00 is written as a fixed message next to the new counter key.
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{message" & Chr(32) & Chr(34) & "$/00" & Chr(34) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{message" & Chr(32) & Chr(34) & "$/" & ctr2.ToString & Chr(34) & "}")
        descrizioni.Add(Chr(9) & Chr(123) & Chr(34) & ctr2.ToString & Chr(34) & _
                       Chr(32) & Chr(34) & "All the objectives have been caught up!" & Chr(34) & Chr(125))

        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")
        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}")

        FileArray.Add(Chr(9) & Chr(9) & Chr(9) & "}")
        FileArray.Add(Chr(9) & Chr(9) & "}")

#End Region

#Region "waypoints"
        'waypoints
        FileArray.Add(Chr(9) & Chr(9) & "{waypoints")
        ' Lists are written in player order, so numbers run on from one player to the next,
        ' matching getWaypointOffset.
        For x = 0 To _players.Count - 1

            Dim p As Player
            p = _players(x)

            For y = 0 To _waypoints(p.Index).Count - 1
                ' Each waypoint is written as "{offset + index}" with its position at height 0 and
                ' radius 50.
                FileArray.Add(getWaypoint(y, p))
            Next

        Next
        FileArray.Add(Chr(9) & Chr(9) & "}")
        FileArray.Add(Chr(9) & "}")
#End Region

        FileArray.Add(Chr(9) & "{Players")
        FileArray.Add(Chr(9) & Chr(9) & "{user 1}")
        FileArray.Add(Chr(9) & "}")

        FileArray.Add(Chr(9) & "{Squads")
        For y = 0 To _squadmanager.getCount - 1
            FileArray.Add(_squadmanager.getDefinition(y))
        Next
        FileArray.Add(Chr(9) & "}")

        FileArray.Add("}")
        ' Writes everything in FileArray, including the summary lines AddNewUnits added first.
        WriteFile()
    End Sub

    ''' <summary>
    ''' Builds a briefing per side from the tallied labels and writes it with fixed tags and every
    ''' descrizioni entry to the localized file; it also rebuilds Ordine_di_batt. tattica0 and
    ''' tattica1 choose the tactic line of each side.
    ''' </summary>
    Public Sub WriteLocalizedBriefing(ByVal tattica0 As Integer, ByVal tattica1 As Integer)

        If _localizedBriefingFilename Is Nothing = False Then

            Dim localizedBriefingFile As FileHandler
            localizedBriefingFile = New FileHandler(_localizedBriefingFilename)
            localizedBriefingFile.FileArray.Add("{tags")

            Dim briefing As String
            Dim tattica00 As String
            Dim tattica01 As String
            tattica00 = ""
            tattica01 = ""

            ' A value outside 0 to 4 leaves an empty tactic label.
            If tattica0 = Defend Then
                tattica00 = " Defend condition"
            ElseIf tattica0 = Probe Then
                tattica00 = " Probe condition"
            ElseIf tattica0 = Flank Then
                tattica00 = " Flank condition"
            ElseIf tattica0 = Attack Then
                tattica00 = " Attack condition"
            ElseIf tattica0 = Assault Then
                tattica00 = " Assault condition"
            End If
            If tattica1 = Defend Then
                tattica01 = " Defend condition"
            ElseIf tattica1 = Probe Then
                tattica01 = " Probe condition"
            ElseIf tattica1 = Flank Then
                tattica01 = " Flank condition"
            ElseIf tattica1 = Attack Then
                tattica01 = " Attack condition"
            ElseIf tattica1 = Assault Then
                tattica01 = " Assault condition"
            End If

            briefing = ""

            Dim trupp0(,) As String
            Dim a, b, c, d, e, f As Integer
            Dim stck As Integer


            'creazione briefing

            If truppe0.Count > 0 Then
                ' Sorting puts equal labels next to each other, so each can be counted as one run.
                truppe0.TrimToSize()
                truppe0.Sort()
                ' String(n, 1) has rows 0 to n and columns 0 to 1: column 0 holds the label,
                ' column 1 the count, kept as a string that VB converts on each addition.
                trupp0 = New String(truppe0.Count, 1) {}
                a = 0
                briefing = nazione.Item(0) & " Forces \r\n " & tattica00 & " \r\n " & forze.Item(0) & ": \r\n "

                _ordine_di_batt = nazione.Item(0) & " Forces " & Chr(13) & Chr(10) & Chr(9) & Trim(tattica00) & _
                    Chr(13) & Chr(10) & Trim(forze.Item(0)) & ": " & Chr(13) & Chr(10)
                ' Counts each run of equal labels and moves b to the run's last item, so the next
                ' pass starts on a new label. For example [Assault, Riflemen, Riflemen] gives rows
                ' (Assault, 1) and (Riflemen, 2).
                For b = 0 To truppe0.Count - 1

                    If truppe0.Contains(truppe0.Item(b)) Then
                        trupp0(a, 0) = truppe0.Item(b)
                        For c = b To truppe0.Count - 1
                            If truppe0.Item(c) = truppe0.Item(b) Then
                                trupp0(a, 1) = trupp0(a, 1) + 1
                            Else
                                Exit For
                            End If
                        Next
                        b = b + (trupp0(a, 1) - 1)

                        a = a + 1


                    End If

                Next
                ' A count of 1 prints "Squad", larger counts print "Squads", for example "2 Squads
                ' Riflemen".
                For b = 0 To a - 1
                    If trupp0(b, 1) < 2 Then
                        briefing = briefing & trupp0(b, 1) & " Squad " & trupp0(b, 0) & " \r\n "
                        _ordine_di_batt = _ordine_di_batt & Chr(9) & trupp0(b, 1) & " Squad " & trupp0(b, 0) & Chr(13) & Chr(10)
                    Else
                        briefing = briefing & trupp0(b, 1) & " Squads " & trupp0(b, 0) & " \r\n "
                        _ordine_di_batt = _ordine_di_batt & Chr(9) & trupp0(b, 1) & " Squads " & trupp0(b, 0) & Chr(13) & Chr(10)
                    End If
                Next
            End If

            If unita0.Count > 0 Then
                unita0.TrimToSize()
                unita0.Sort()
                Dim unit0(,) As String
                unit0 = New String(unita0.Count, 1) {}
                a = 0
                ' When the side has no squads, its heading is written here instead, so each side
                ' with any labels gets one heading.
                If truppe0.Count = 0 Then
                    briefing = nazione.Item(0) & " Forces \r\n " & tattica00 & " \r\n " & forze.Item(0) & ": \r\n "
                    _ordine_di_batt = nazione.Item(0) & " Forces " & Chr(13) & Chr(10) & Chr(9) & Trim(tattica00) & _
                    Chr(13) & Chr(10) & Trim(forze.Item(0)) & ": " & Chr(13) & Chr(10)
                End If
                For b = 0 To unita0.Count - 1

                    If unita0.Contains(unita0.Item(b)) Then
                        unit0(a, 0) = unita0.Item(b)
                        For c = b To unita0.Count - 1
                            If unita0.Item(c) = unita0.Item(b) Then
                                unit0(a, 1) = unit0(a, 1) + 1
                            Else
                                Exit For
                            End If
                        Next
                        b = b + (unit0(a, 1) - 1)
                        a = a + 1


                    End If

                Next
                For b = 0 To a - 1
                    ' The "Soldiers: n" label already holds its number, so it is printed alone and
                    ' ends with literal \n\n text.
                    If unit0(b, 0).Contains("Soldiers") Then
                        briefing = briefing & unit0(b, 0) & " \n\n "
                        _ordine_di_batt = _ordine_di_batt & unit0(b, 0) & Chr(13) & Chr(10)
                    Else
                        If unit0(b, 1) < 2 Then
                            briefing = briefing & unit0(b, 1) & " Unit " & unit0(b, 0) & " \r\n "
                            _ordine_di_batt = _ordine_di_batt & Chr(9) & unit0(b, 1) & " Unit " & unit0(b, 0) & Chr(13) & Chr(10)
                        Else
                            briefing = briefing & unit0(b, 1) & " Units " & unit0(b, 0) & " \r\n "
                            _ordine_di_batt = _ordine_di_batt & Chr(9) & unit0(b, 1) & " Units " & unit0(b, 0) & Chr(13) & Chr(10)
                        End If
                    End If
                Next
            End If

            ' Player 1's heading is appended to the text so far, and _ordine_di_batt gets a blank
            ' line first.
            If truppe1.Count > 0 Then
                truppe1.TrimToSize()
                truppe1.Sort()
                Dim trupp1(,) As String
                trupp1 = New String(truppe1.Count, 1) {}
                d = 0
                briefing += (nazione.Item(1) & " Forces \r\n " & tattica01 & " \r\n " & forze.Item(1) & ": \r\n ")

                _ordine_di_batt = _ordine_di_batt & Chr(13) & Chr(10) & nazione.Item(1) & " Forces " & Chr(13) & Chr(10) & Chr(9) & Trim(tattica01) & _
                    Chr(13) & Chr(10) & Trim(forze.Item(1)) & ": " & Chr(13) & Chr(10)
                For e = 0 To truppe1.Count - 1

                    If truppe1.Contains(truppe1.Item(e)) Then
                        trupp1(d, 0) = truppe1.Item(e)
                        For f = e To truppe1.Count - 1
                            If truppe1.Item(f) = truppe1.Item(e) Then
                                trupp1(d, 1) = trupp1(d, 1) + 1
                            Else
                                Exit For
                            End If

                        Next
                        e = e + (trupp1(d, 1) - 1)
                        d = d + 1

                    End If

                Next


                For e = 0 To d - 1
                    If trupp1(e, 1) < 2 Then
                        briefing = briefing & trupp1(e, 1) & " Squad " & trupp1(e, 0) & " \r\n "
                        _ordine_di_batt = _ordine_di_batt & Chr(9) & trupp1(e, 1) & " Squad " & trupp1(e, 0) & Chr(13) & Chr(10)
                    Else
                        briefing = briefing & trupp1(e, 1) & " Squads " & trupp1(e, 0) & " \r\n "
                        _ordine_di_batt = _ordine_di_batt & Chr(9) & trupp1(e, 1) & " Squads " & trupp1(e, 0) & Chr(13) & Chr(10)
                    End If


                Next

            End If

            If unita1.Count > 0 Then
                unita1.TrimToSize()
                unita1.Sort()
                Dim unit1(,) As String

                unit1 = New String(unita1.Count, 1) {}
                d = 0
                If truppe1.Count = 0 Then
                    briefing += (nazione.Item(1) & " Forces \r\n " & tattica01 & " \r\n " & forze.Item(1) & ": \r\n ")
                    _ordine_di_batt = _ordine_di_batt & Chr(13) & Chr(10) & nazione.Item(1) & " Forces " & Chr(13) & Chr(10) & Chr(9) & Trim(tattica01) & _
                    Chr(13) & Chr(10) & Trim(forze.Item(1)) & ": " & Chr(13) & Chr(10)
                End If
                For e = 0 To unita1.Count - 1

                    If unita1.Contains(unita1.Item(e)) Then
                        unit1(d, 0) = unita1.Item(e)
                        For f = e To unita1.Count - 1
                            If unita1.Item(f) = unita1.Item(e) Then

                                unit1(d, 1) = unit1(d, 1) + 1
                            Else
                                Exit For
                            End If

                        Next

                        e = e + (unit1(d, 1) - 1)
                        d = d + 1
                    End If

                Next

                For e = 0 To d - 1
                    If unit1(e, 0).Contains("Soldiers") Then
                        briefing = briefing & unit1(e, 0) & " \n\n "
                        _ordine_di_batt = _ordine_di_batt & unit1(e, 0) & Chr(13) & Chr(10)
                    Else
                        If unit1(e, 1) < 2 Then
                            briefing = briefing & unit1(e, 1) & " Unit " & unit1(e, 0) & " \r\n "
                            _ordine_di_batt = _ordine_di_batt & Chr(9) & unit1(e, 1) & " Unit " & unit1(e, 0) & Chr(13) & Chr(10)
                        Else
                            briefing = briefing & unit1(e, 1) & " Units " & unit1(e, 0) & " \r\n "
                            _ordine_di_batt = _ordine_di_batt & Chr(9) & unit1(e, 1) & " Units " & unit1(e, 0) & Chr(13) & Chr(10)
                        End If
                    End If
                Next

            End If

            ' The briefing is written as one quoted tag whose line breaks are the literal \r\n
            ' text built above.
            localizedBriefingFile.FileArray.Add(Chr(9) & "{" & Chr(34) & "briefing" & Chr(34) & Chr(32) & Chr(34) & briefing & Chr(34) & "}")


            localizedBriefingFile.FileArray.Add(Chr(9) & "{" & Chr(34) & "date" & Chr(34) & Chr(32) & Chr(34) & _date.ToLongDateString & Chr(34) & "}")
            localizedBriefingFile.FileArray.Add(Chr(9) & "{" & Chr(34) & "desc" & Chr(34) & Chr(32) & Chr(34) & "This is the mission to be used with the DCG-vbnet mod" & Chr(34) & "}")
            localizedBriefingFile.FileArray.Add(Chr(9) & "{" & Chr(34) & "name" & Chr(34) & Chr(32) & Chr(34) & "DCG-vbnet" & Chr(34) & "}")
            localizedBriefingFile.FileArray.Add(Chr(9) & "{" & Chr(34) & "outro_completed" & Chr(34) & Chr(32) & Chr(34) & "We prepare ourselves for the next battle." & Chr(34) & "}")
            localizedBriefingFile.FileArray.Add(Chr(9) & "{" & Chr(34) & "outro_failed" & Chr(34) & Chr(32) & Chr(34) & "God didn't fight with us!" & Chr(34) & "}")
            ' Writes every string entry that WriteMission and getTrack collected, so the "$/n"
            ' keys in the mission file find their text.
            For stck = 0 To descrizioni.Count - 1
                localizedBriefingFile.FileArray.Add(descrizioni.Item(stck))
            Next
            localizedBriefingFile.FileArray.Add("}")
            localizedBriefingFile.WriteFile()
        End If
    End Sub
#End Region

#Region "objectives"
    ''' <summary>
    ''' Draws random points near the first player's edge until one fits, then adds it to _objectives
    ''' as a PointF. A point fits when the list is empty or when it lies more than 500 from at least
    ''' one existing objective.
    ''' </summary>
    Private Sub generateObjective(ByVal Distance As Single)
        Dim p As PointF
        Dim final As Boolean
        Dim e As Integer
        Dim edge As Integer
        Dim point As PointF

        edge = getFirstPlayer.Edge
        final = False
        point = Nothing
        While final = False

            point = _map.getRandomLocation(edge, 0.1, 0.1, Distance)
            If _objectives.Count = 0 Then
                final = True
            End If
            For e = 0 To _objectives.Count - 1

                p = _objectives.Item(e)
                If _map.getDistance(point, p) > 500 Then
                    final = True
                    Exit For
                End If

            Next

        End While
        _objectives.Add(point)

    End Sub

#End Region

#Region "waypoints"

    ''' <summary>
    ''' Sums the list sizes of all lower player indices; for example, if player 0 has 7 waypoints,
    ''' player 1's list position 2 is numbered 9.
    ''' </summary>
    Private Function getWaypointOffset(ByVal player As Player) As Integer
        Dim Offset As Integer

        Offset = 0
        For x As Integer = 0 To player.Index - 1
            Offset = Offset + _waypoints(x).Count
        Next
        Return Offset

    End Function

    ''' <summary>
    ''' Adds 1 to 4 points within 400 of the objective, at height 0, carrying its description and
    ''' map index tag so that later lookups can map a waypoint back to its objective.
    ''' </summary>
    Private Sub generateWaypointNear(ByVal Location As Point3D, ByVal player As Player)
        Dim i As Integer
        Dim waypoints As ArrayList
        Dim origin As Point3D
        Dim p As PointF
        Dim count As Integer
        Dim w As Point3D
        Dim pointlocation As PointF
        pointlocation = New PointF(Location.X, Location.Y)
        origin = Location

        waypoints = _waypoints(player.Index)

        count = _map.rand.Next(4) + 1

        For i = 0 To count - 1
            p = _map.getRandomLocationNear(pointlocation, 400)
            w = New Point3D(p.X, p.Y, 0, origin.Description, origin.waypoints)
            waypoints.Add(w)
        Next
    End Sub
    ''' <summary>
    ''' The PointF overload adds 1 to 4 plain points within 500, without an objective tag.
    ''' </summary>
    Private Sub generateWaypointNear(ByVal Location As PointF, ByVal player As Player)
        Dim i As Integer
        Dim waypoints As ArrayList
        Dim count As Integer
        Dim p As PointF

        waypoints = _waypoints(player.Index)

        count = _map.rand.Next(4) + 1

        For i = 0 To count - 1
            p = _map.getRandomLocationNear(Location, 500)

            waypoints.Add(p)
        Next
    End Sub

    ''' <summary>
    ''' Adds 1 to 4 points in the zone two edges on, or in the player's own zone when it defends.
    ''' </summary>
    Private Sub generateZoneWaypoint(ByVal player As Player)
        Dim i As Integer
        Dim waypoints As ArrayList
        Dim edge As Integer
        Dim count As Integer
        Dim p As PointF

        edge = _map.rollover(player.Edge + 2)
        If player.Tactics = Defend Then
            edge = player.Edge
        End If
        waypoints = _waypoints(player.Index)

        count = _map.rand.Next(4) + 1

        For i = 0 To count - 1
            p = _map.getRandomZoneLocation(edge)
            waypoints.Add(p)
        Next
    End Sub

    ''' <summary>
    ''' Adds one point whose distance from the player's edge depends on tactics: 0.2 for Defend, 0.5
    ''' for Probe, 0.9 otherwise. Flank picks one of two side margins at random.
    ''' </summary>
    Private Sub generateWaypoint(ByVal player As Player)
        Dim edge As Integer
        Dim waypoints As ArrayList
        Dim p As PointF
        Dim c As Integer
        edge = player.Edge
        waypoints = _waypoints(player.Index)

        p = _map.getRandomLocation(edge, 0.1, 0.1, 0.2)
        If player.Tactics = Defend Then
            p = _map.getRandomLocation(edge, 0.1, 0.1, 0.2)
        ElseIf player.Tactics = Probe Then
            p = _map.getRandomLocation(edge, 0.1, 0.1, 0.5)
        ElseIf player.Tactics = Flank Then
            c = _map.rand.Next(2)
            If c > 0 Then
                p = _map.getRandomLocation(edge, 0.6, 0.1, 0.9)
            Else
                p = _map.getRandomLocation(edge, 0.1, 0.6, 0.9)
            End If
        ElseIf player.Tactics = Attack Then
            p = _map.getRandomLocation(edge, 0.1, 0.1, 0.9)
        ElseIf player.Tactics = Assault Then
            p = _map.getRandomLocation(edge, 0.1, 0.1, 0.9)
        End If
        waypoints.add(p)

    End Sub

    ''' <summary>
    ''' Reads the list item as a Point3D and numbers it with the offset so that numbers stay unique
    ''' across players.
    ''' </summary>
    Private Function getWaypoint(ByVal Index As Integer, ByVal player As Player) As String
        Dim waypoints As ArrayList
        Dim p As Point3D
        Dim result As String

        waypoints = _waypoints(player.Index)

        result = Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & Trim(getWaypointOffset(player) + Index) & Chr(34) & Chr(13) & Chr(10)
        p = waypoints(Index)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{position " & Local.FloatToString(p.X) & " " & Local.FloatToString(p.Y) & " 0}" & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{radius 50}" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & "}"
        Return result
    End Function
#End Region

#Region "actions and tracks"
    ''' <summary>
    ''' Builds the start order text: one order per entity with no parent and no squad that is
    ''' neither artillery nor air, plus the "155gpf" type, and one order per squad that is not a
    ''' crew, sent to its commander.
    ''' </summary>
    Private Function getActions() As String
        Dim cnt As Integer
        Dim cnt2 As Integer
        Dim result As String
        Dim e As Entity

        result = ""

        For cnt = 0 To _entitymanager.getCount - 1
            e = _entitymanager.getEntity(cnt)
            If ((e.Parent Is Nothing) = True And _
                ((e.squad Is Nothing) = True) And ((e.Category <> Entity.CATEGORY_ARTILLERY) And (e.Category <> Entity.CATEGORY_AIR_FORCE))) Or (e.Type = "155gpf") Then
                ' And binds tighter than Or, so this reads (not standby And index 0) Or index 1.
                ' Entities pass Nothing for Tactics, which becomes 0, so they move at the Defend
                ' speed "bow".
                If (_standbyorders = False And e.player.Index = 0 Or e.player.Index = 1) Then result = result & getAction(e.Human, e.MID, e.player, e.Category, e.Parent, Nothing)
            End If
        Next
        For cnt2 = 0 To _squadmanager.getCount - 1
            Dim s As Squad

            s = _squadmanager.getSquad(cnt2)
            If (s.Crew = False) Then
                If (_standbyorders = False And s.player.Index = 0 Or s.player.Index = 1) Then
                    ' Squads pass their player's tactics, so their speed follows it.
                    result = result & getAction(True, s.getCommander.ToString, s.player, Nothing, Nothing, s.player.Tactics)
                End If
            End If
        Next

        Return result
    End Function
    ''' <summary>
    ''' Writes an actor_state block with a speed from Tactics and an advance action to a random
    ''' waypoint of the player. For player index 1 it also records the pair in wpenemy.
    ''' </summary>
    Private Function getAction(ByVal Human As Boolean, ByVal MIDs As String, ByVal player As Player, ByVal category As Integer, ByVal parent As Entity, ByVal Tactics As Integer) As String
        Dim result As String
        Dim velocita As String
        Dim seltrack As Integer
        Dim index2 As Integer

        result = ""
        velocita = ""
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "actor_state" & Chr(34) & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector {mids " & MIDs & "}}" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{weapon_prepare on}" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{ai_move {mode enable}}" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{movement" & Chr(13) & Chr(10)
        If Tactics = Defend Then
            velocita = "bow"
        ElseIf Tactics = Probe Then
            velocita = "spot"
        ElseIf Tactics = Flank Then
            velocita = "normal"
        ElseIf Tactics = Attack Then
            velocita = "fast"
        ElseIf Tactics = Assault Then
            velocita = "assault"
        End If

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{speed " & velocita & "}" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{type normal}" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}" & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}" & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{" & Chr(34) & "action" & Chr(34) & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector {mids " & MIDs & "}}" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{action advance}" & Chr(13) & Chr(10)

        ' rand.Next(1, Count) picks list positions 1 to Count - 1, so position 0 is not picked
        ' here.
        seltrack = _map.rand.Next(1, _waypoints(player.Index).Count)
        index2 = seltrack
        seltrack = seltrack + getWaypointOffset(player)
        If (player.Index = 1) Then
            wpenemy.Add(seltrack)

            Dim index As Integer
            Dim cnt As Integer

            ' Matches the waypoint's map tag against _objectives; for example tags [4, 1, 6] and
            ' waypoint tag 6 stop at cnt 2, that is zone obj2 and task t2.
            index = _waypoints(1).Item(index2).waypoints
            For cnt = 0 To _objectives.Count - 1

                If (_objectives.Item(cnt).waypoints = index) Then
                    Exit For
                End If

            Next

            wpenemy.Add(cnt)
        End If
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{waypoint " & Chr(34) & Trim(seltrack) & Chr(34) & "}" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}" & Chr(13) & Chr(10)

        Return result
    End Function
    ''' <summary>
    ''' Makes a gun track for each truck transport entity that has a parent and passes the standby
    ''' rule. Each one adds 100 to the local key, so with ctr2 at 3 the messages use keys 103, 203
    ''' and so on.
    ''' </summary>
    Private Function getTracks(ByVal ctr2 As Integer) As String
        Dim cnt As Integer
        Dim e As Entity
        Dim primo As Integer
        Dim risultato As String

        risultato = ""
        For cnt = 0 To _entitymanager.getCount - 1
            e = _entitymanager.getEntity(cnt)
            If (e.Category = Entity.CATEGORY_TRUCK_TRANSPORT And (e.Parent Is Nothing = False)) Then
                If (_standbyorders = False And e.player.Index = 0 Or e.player.Index = 1) Then
                    primo = primo + 1
                    ctr2 = ctr2 + 100
                    risultato = risultato & getTrack(e.Human, e.MID, e.player, e.Category, e.Parent, primo, ctr2)
                End If
            End If
        Next

        Return risultato
    End Function
    ''' <summary>
    ''' Writes two triggers for one towing vehicle. traina attaches it to the parent gun, waits 2
    ''' seconds and sends it to a random waypoint of its player. sgancia unlinks the pair once the
    ''' gun is inside the objective zone tied to that waypoint.
    ''' </summary>
    Private Function getTrack(ByVal Human As Boolean, ByVal MIDs As String, ByVal player As Player, ByVal category As Integer, ByVal parent As Entity, ByVal primo As Integer, ByVal ctr2 As Integer) As String
        Dim seltrack As Integer
        Dim index2 As Integer
        Dim index As Integer
        Dim cnt As Integer
        Dim result As String

        result = ""
        result = Chr(9) & Chr(9) & Chr(9) & Chr(123) & Chr(34) & "Gun Track/traina_" & MIDs & Chr(34) & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{actions" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(123) & Chr(34) & "action" & Chr(34) & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{mids " & MIDs & "}" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{action attach}" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{target" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{mids " & parent.MID.ToString & "}" & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}" & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(123) & Chr(34) & "delay" & Chr(34) & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{time 2}" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "}" & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(123) & Chr(34) & "actor_to_waypoint" & Chr(34) & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{mids " & MIDs & "}" & Chr(13) & Chr(10)

        seltrack = _map.rand.Next(1, _waypoints(player.Index).Count)
        index2 = seltrack

        seltrack = seltrack + getWaypointOffset(player)
        If (player.Index = 1) Then wpenemy.Add(seltrack)

        ' Unlike getAction this lookup runs for both players, because the sgancia condition needs
        ' the zone name; only player index 1 adds it to wpenemy.
        index = _waypoints(player.Index).Item(index2).waypoints
        For cnt = 0 To _objectives.Count - 1

            If (_objectives.Item(cnt).waypoints = index) Then
                Exit For
            End If

        Next

        If (player.Index = 1) Then wpenemy.Add(cnt)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{waypoint " & Chr(34) & Trim(seltrack) & Chr(34) & "}" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(123) & Chr(34) & "Gun Track/sgancia_" & MIDs & Chr(34) & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{condition" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{terms" & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(123) & Chr(34) & "1.entities" & Chr(34) & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector" & Chr(13) & Chr(10)


        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{mids " & parent.MID.ToString & "}" & Chr(13) & Chr(10)


        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{zone " & Chr(34) & "obj" & cnt.ToString & Chr(34) & "}" & Chr(13) & Chr(10)


        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)


        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)


        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{actions" & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(123) & Chr(34) & "linker" & Chr(34) & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{selector" & Chr(13) & Chr(10)


        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{mids " & MIDs & "}" & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{action unlink}" & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{entities" & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{mids " & parent.MID.ToString & "}" & Chr(13) & Chr(10)

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)

        ' Only player index 0 gets the "in position" message, and only with messages on; its key
        ' is the ctr2 value from getTracks.
        If player.Index = 0 Then

            If _messaggi = True Then
                result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(123) & Chr(34) & "scenario" & Chr(34) & Chr(13) & Chr(10)
                result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{message" & Chr(13) & Chr(10)

                result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "{text " & Chr(34) & "$/" & ctr2.ToString & Chr(34) & "}" & Chr(13) & Chr(10)

                descrizioni.add(Chr(9) & Chr(123) & Chr(34) & ctr2.ToString & Chr(34) & Chr(32) & Chr(34) & MIDs & " Sq. Artillery in position" & Chr(34) & Chr(125))
                result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)
                result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)
            End If

        End If

        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)
        result = result & Chr(9) & Chr(9) & Chr(9) & Chr(125) & Chr(13) & Chr(10)

        Return result
    End Function

    ''' <summary>
    ''' Builds an Italian sentence about the player's tactics; player number 1 is spoken of as "we",
    ''' any other as the enemy.
    ''' </summary>
    Private Function getMissionDesc(ByVal p As Player) As String
        Dim result As String
        result = Nothing

        If p.Number = 1 Then
            result = result & "Stiamo "

        Else
            result = result & "Il nemico sta "

        End If
        If p.Tactics = Defend Then
            result = result & "in difesa. "
        ElseIf p.Tactics = Probe Then
            result = result & "lanciando un attacco esplorativo. "
        ElseIf p.Tactics = Flank Then
            result = result & "lanciando un attacco sul fianco. "
        ElseIf p.Tactics = Attack Then
            result = result & "lanciando un attacco. "
        ElseIf p.Tactics = Assault Then
            result = result & "effettuando un assalto frontale. "
        End If

        Return result
    End Function
    ''' <summary>
    ''' Picks an environment name. time 0 to 5 gives half of the draws to the last branch; winter
    ''' uses its own four names. Outside winter, day names take a second draw of 0 to 10, some of
    ''' which map to named variants such as mist or rainy.
    ''' </summary>
    Private Function getWeather() As String
        Dim weather As String
        Dim time As Integer
        Dim draw As Integer
        weather = "day/8a1_new"
        time = _map.rand.Next(6)
        draw = _map.rand.Next(4)

        If _map.Season = MapManager.Winter Then
            If time = 0 Then
                weather = "winter/day_snow"
            ElseIf time = 1 Then
                weather = "winter/day_white"
            ElseIf time = 2 Then
                weather = "winter/evening"
            Else
                weather = "winter/day"
            End If
        Else
            If time = 0 Then
                weather = "morning/" & draw.ToString
            ElseIf time = 1 Then
                weather = "evening/" & draw.ToString
            ElseIf time = 2 Then
                weather = "night/"
                If draw = 0 Then
                    weather = weather & "moon2"
                ElseIf draw = 1 Then
                    weather = weather & "moon"
                ElseIf draw = 2 Then
                    weather = weather & "moon2"
                ElseIf draw = 3 Then
                    weather = weather & "moon_rain"
                End If
            Else
                weather = "day/"
                draw = _map.rand.Next(11)
                If draw = 0 Then
                    weather = weather & draw.ToString
                ElseIf draw = 1 Then
                    weather = weather & draw.ToString
                ElseIf draw = 2 Then
                    weather = weather & draw.ToString
                ElseIf draw = 3 Then
                    weather = weather & draw.ToString
                ElseIf draw = 4 Then
                    weather = weather & draw.ToString
                ElseIf draw = 5 Then
                    weather = weather & "mist"
                ElseIf draw = 6 Then
                    weather = weather & "rainy"
                ElseIf draw = 7 Then
                    weather = weather & draw.ToString
                ElseIf draw = 8 Then
                    weather = weather & draw.ToString
                ElseIf draw = 9 Then
                    weather = weather & "tropic"

                ElseIf draw = 10 Then
                    weather = weather & "wet"

                End If

            End If
        End If

        Return weather
    End Function
#End Region

#Region "Properties"

    Public Function getEntityManager() As EntityManager
        Return _entitymanager
    End Function

    Public Function getSquadManager() As SquadManager
        Return _squadmanager
    End Function

    ''' <summary>
    ''' Player index 0; valid only after the first AddPlayer call.
    ''' </summary>
    Public Function getFirstPlayer() As Player
        Return CType(_players.Item(0), Player)
    End Function

    ''' <summary>
    ''' Player index 1; valid only after the second AddPlayer call.
    ''' </summary>
    Public Function getAIPlayer() As Player
        Return CType(_players.Item(1), Player)
    End Function

    Public Property FogOfWar() As Boolean
        Get
            Return _fogofwar
        End Get
        Set(ByVal val As Boolean)
            _fogofwar = val
        End Set
    End Property
    Public Property AI_attivata() As Boolean
        Get
            Return _ai_attivata
        End Get
        Set(ByVal val As Boolean)
            _ai_attivata = val
        End Set
    End Property

    Public Property LocalizedBriefingFilename() As String
        Get
            Return _localizedBriefingFilename
        End Get
        Set(ByVal value As String)
            _localizedBriefingFilename = value
        End Set
    End Property
    ''' <summary>
    ''' Filled by WriteLocalizedBriefing; stays Nothing when no briefing file name is set.
    ''' </summary>
    Public Property Ordine_di_batt() As String
        Get
            Return _ordine_di_batt
        End Get
        Set(ByVal value As String)
            _ordine_di_batt = value
        End Set
    End Property

    ''' <summary>
    ''' Min and max vehicle counts per level are passed to rand.Next(min, max), so a max equal to
    ''' min gives exactly min and values above max - 1 are never drawn.
    ''' </summary>
    Public Property Companymin() As Integer
        Get
            Return _companymin
        End Get
        Set(ByVal value As Integer)
            _companymin = value
        End Set
    End Property

    Public Property Companymax() As Integer
        Get
            Return _companymax
        End Get
        Set(ByVal value As Integer)
            _companymax = value
        End Set
    End Property
    Public Property Battalionmin() As Integer
        Get
            Return _battalionmin
        End Get
        Set(ByVal value As Integer)
            _battalionmin = value
        End Set
    End Property

    Public Property Battalionmax() As Integer
        Get
            Return _battalionmax
        End Get
        Set(ByVal value As Integer)
            _battalionmax = value
        End Set
    End Property
    Public Property Regimentmin() As Integer
        Get
            Return _regimentmin
        End Get
        Set(ByVal value As Integer)
            _regimentmin = value
        End Set
    End Property

    Public Property Regimentmax() As Integer
        Get
            Return _regimentmax
        End Get
        Set(ByVal value As Integer)
            _regimentmax = value
        End Set
    End Property

    Public Property Brigademin() As Integer
        Get
            Return _brigademin
        End Get
        Set(ByVal value As Integer)
            _brigademin = value
        End Set
    End Property
    Public Property Brigademax() As Integer
        Get
            Return _brigademax
        End Get
        Set(ByVal value As Integer)
            _brigademax = value
        End Set
    End Property

    Public Property Companyartillery() As Integer
        Get
            Return _companyartillery
        End Get
        Set(ByVal value As Integer)
            _companyartillery = value
        End Set
    End Property

    Public Property Battalionartillery() As Integer
        Get
            Return _battalionartillery
        End Get
        Set(ByVal value As Integer)
            _battalionartillery = value
        End Set
    End Property
    Public Property Regimentartillery() As Integer
        Get
            Return _regimentartillery
        End Get
        Set(ByVal value As Integer)
            _regimentartillery = value
        End Set
    End Property

    Public Property Brigadeartillery() As Integer
        Get
            Return _brigadeartillery
        End Get
        Set(ByVal value As Integer)
            _brigadeartillery = value
        End Set
    End Property

    Public Property Companyaerial() As Integer
        Get
            Return _companyaerial
        End Get
        Set(ByVal value As Integer)
            _companyaerial = value
        End Set
    End Property

    Public Property Battalionaerial() As Integer
        Get
            Return _battalionaerial
        End Get
        Set(ByVal value As Integer)
            _battalionaerial = value
        End Set
    End Property
    Public Property Regimentaerial() As Integer
        Get
            Return _regimentaerial
        End Get
        Set(ByVal value As Integer)
            _regimentaerial = value
        End Set
    End Property

    Public Property Brigadeaerial() As Integer
        Get
            Return _brigadeaerial
        End Get
        Set(ByVal value As Integer)
            _brigadeaerial = value
        End Set
    End Property

    ''' <summary>
    ''' A percentage of the drawn count, for example 40 for 40 percent infantry.
    ''' </summary>
    Public Property Unitsinfantry() As Integer
        Get
            Return _unitsinfantry
        End Get
        Set(ByVal value As Integer)
            _unitsinfantry = value
        End Set
    End Property

    Public Property Capturetimeuman() As Integer
        Get
            Return _capturetimeuman
        End Get
        Set(ByVal value As Integer)
            _capturetimeuman = value
        End Set
    End Property
    Public Property Capturetimeai() As Integer
        Get
            Return _capturetimeai
        End Get
        Set(ByVal value As Integer)
            _capturetimeai = value
        End Set
    End Property

    ''' <summary>
    ''' True holds back the start orders and gun tracks of player index 0.
    ''' </summary>
    Public Property Standbyorders() As Boolean
        Get
            Return _standbyorders
        End Get
        Set(ByVal value As Boolean)
            _standbyorders = value
        End Set
    End Property

    Public Property Messaggi() As Boolean
        Get
            Return _messaggi
        End Get
        Set(ByVal value As Boolean)
            _messaggi = value
        End Set
    End Property

#End Region

End Class
