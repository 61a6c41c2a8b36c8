' Creates every unit for a mission and hands out its ids. Each new human, vehicle or crew member
' takes the current hex and MID, after which prossimo advances the hex by 2 and the MID by 1, so
' ids follow creation order (0x8000/1, 0x8002/2, and so on). Placement comes from the Map: a
' random spot on the owning player's edge, or near a squad start, and a heading toward the far
' edge with a small random jitter. AddVehicle also builds a crew squad through the SquadManager,
' so setSquadManager must run before it. Rendering works by list index, and getDefinition for a
' gun must run before its getLink, because getDefinition is where the gun's Parent becomes its
' tow.
Imports System.Drawing
Class EntityManager
    ''' <summary>
    ''' Next hex id to hand out; it starts at 0x8000, the same value as Entity's default.
    ''' </summary>
    Private _hex As Integer = 32768
    ''' <summary>
    ''' Step between consecutive hex ids.
    ''' </summary>
    Private _increment As Integer = 2
    'to mark a vehicle with an mid
    Private _mid As Integer = 1
    Public _map As Map
    Public _entities As New ArrayList
    ''' <summary>
    ''' Bound for the heading jitter; the added offset always lies in -14..14.
    ''' </summary>
    Private Const _headingvariation As Integer = 15
    ''' <summary>
    ''' Radius passed to getRandomLocationNear for squad members.
    ''' </summary>
    Private Const _squadradius As Integer = 200
    Public _squadmanager As SquadManager
    Private _vehicletypes As New ArrayList
    ''' <summary>
    ''' Passed, together with _parent, by the two-argument AddHuman; they start at -1 and Nothing.
    ''' </summary>
    Private category As Integer = -1
    Private _parent As Entity

    Public Sub New(ByVal map As Map, ByVal VehicleTypes As ArrayList)
        _map = map
        _vehicletypes = VehicleTypes
    End Sub
    ''' <summary>
    ''' Places and stores an already built entity without assigning ids or calling prossimo, so the
    ''' entity keeps the hex and MID it was built with and the counters don't advance.
    ''' </summary>
    Public Sub AddEntity(ByVal entity As Entity, ByVal player As Player)
        Dim edge As Integer = player.Edge
        Dim Position As PointF = _map.getRandomLocation(edge)
        Dim Heading As Single = _map.getFarEdgeDirection(edge)
        ' rand.Next is never negative, so each Mod yields 0..14 and the difference yields -14..14;
        ' for example, draws giving 3 and 10 add -7.
        Heading = Heading + CSng(_map.rand.Next Mod _headingvariation - _map.rand.Next Mod _headingvariation)
        entity.Position = Position
        entity.Turn = Heading
        _entities.Add(entity)
    End Sub
    ''' <summary>
    ''' Runs once after each entity is created, so no two created entities share a hex or MID unless
    ''' the counters are reset.
    ''' </summary>
    Public Sub prossimo()
        _hex += _increment
        _mid += 1
    End Sub
    Public Function AddHuman(ByVal Type As String, ByVal player As Player, ByVal squad As Squad, ByVal SquadLocation As PointF) As Entity
        'position of squad start location
        Dim entity As Entity
        Dim edge As Integer = player.Edge
        '// get a random location near the squad start location
        Dim Position As PointF = _map.getRandomLocationNear(SquadLocation, _squadradius)
        Dim Heading As Single = _map.getFarEdgeDirection(edge)
        Heading = Heading + CSng(_map.rand.Next Mod _headingvariation - _map.rand.Next Mod _headingvariation)
        '// add the entity to the list of entities
        entity = New Entity(True, Type, _hex, Position, Heading, player, _mid, squad)
        _entities.Add(entity)
        prossimo()
        Return entity
    End Function
    Public Function AddHuman(ByVal Type As String, ByVal player As Player) As Entity
        '//get location and direction based on player number
        Dim Entity As Entity
        Dim edge As Integer = player.Edge
        Dim Position As PointF = _map.getRandomLocation(edge)
        '//get the direction of from the player’s map edge to the opposite map edge
        Dim Heading As Single = _map.getFarEdgeDirection(edge)
        '//vary the heading a bit
        Heading = Heading + CSng(_map.rand.Next Mod _headingvariation - _map.rand.Next Mod _headingvariation)
        '// add the entity to the list of entities
        Entity = New Entity(True, Type, _hex, Position, Heading, player, _mid, category, _parent, 0, 0)
        _entities.Add(Entity)
        prossimo()
        Return Entity
    End Function
    Public Function AddVehicle(ByVal entitytype As EntityType, ByVal player As Player) As Entity
        'get location and direction based on player number
        Dim Entity As Entity
        Dim edge As Integer = player.Edge
        Dim Position As PointF = _map.getRandomLocation(edge)
        Dim squad As Squad
        '// get the direction of from the player’s map edge to the opposite map edge
        Dim Heading As Single = _map.getFarEdgeDirection(edge)
        '//vary the heading a bit
        Heading = Heading + CSng(_map.rand.Next Mod _headingvariation - _map.rand.Next Mod _headingvariation)
        'position trailers near the parent
        If entitytype.category = 7 Then
            Position.X = entitytype.parent.Position.X + 100
            Position.Y = entitytype.parent.Position.Y + 100
            Heading = entitytype.parent.Turn
        End If
        '// add the entity to the list of entities
        Entity = New Entity(False, entitytype.type, _hex, Position, Heading, player, _mid, entitytype.category, entitytype.parent, entitytype.production, entitytype.cost)
        _entities.Add(Entity)
        prossimo()

        'add crew
        squad = New Squad(_squadmanager.ID.ToString, _squadmanager.ID, player, True)
        If entitytype.commander IsNot Nothing Then
            ' Each non-Nothing role adds a crew member whose seat is the role name that getLink
            ' later writes. The fixed order (commander, gunner, driver, charger, gunner1-3,
            ' passenger, passenger1-10, seat1-10) decides their ids.
            squad.AddMember(AddCrew(entitytype.commander, player, Entity, "commander"))
        End If
        If entitytype.gunner IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.gunner, player, Entity, "gunner"))
        End If
        If entitytype.driver IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.driver, player, Entity, "driver"))
        End If
        If entitytype.charger IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.charger, player, Entity, "charger"))
        End If
        'gunners
        If entitytype.gunner1 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.gunner1, player, Entity, "gunner1"))
        End If
        If entitytype.gunner2 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.gunner2, player, Entity, "gunner2"))
        End If
        If entitytype.gunner3 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.gunner3, player, Entity, "gunner3"))
        End If
        If entitytype.passenger IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.passenger, player, Entity, "passenger"))
        End If
        If entitytype.passenger1 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.passenger1, player, Entity, "passenger1"))
        End If
        If entitytype.passenger2 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.passenger2, player, Entity, "passenger2"))
        End If
        If entitytype.passenger3 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.passenger3, player, Entity, "passenger3"))
        End If
        If entitytype.passenger4 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.passenger4, player, Entity, "passenger4"))
        End If
        If entitytype.passenger5 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.passenger5, player, Entity, "passenger5"))
        End If
        If entitytype.passenger6 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.passenger6, player, Entity, "passenger6"))
        End If
        If entitytype.passenger7 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.passenger7, player, Entity, "passenger7"))
        End If
        If entitytype.passenger8 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.passenger8, player, Entity, "passenger8"))
        End If
        If entitytype.passenger9 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.passenger9, player, Entity, "passenger9"))
        End If
        If entitytype.passenger10 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.passenger10, player, Entity, "passenger10"))
        End If
        'seats
        If entitytype.seat1 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.seat1, player, Entity, "seat1"))
        End If
        If entitytype.seat2 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.seat2, player, Entity, "seat2"))
        End If
        If entitytype.seat3 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.seat3, player, Entity, "seat3"))
        End If
        If entitytype.seat4 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.seat4, player, Entity, "seat4"))
        End If
        If entitytype.seat5 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.seat5, player, Entity, "seat5"))
        End If
        If entitytype.seat6 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.seat6, player, Entity, "seat6"))
        End If
        If entitytype.seat7 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.seat7, player, Entity, "seat7"))
        End If
        If entitytype.seat8 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.seat8, player, Entity, "seat8"))
        End If
        If entitytype.seat9 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.seat9, player, Entity, "seat9"))
        End If
        If entitytype.seat10 IsNot Nothing Then
            squad.AddMember(AddCrew(entitytype.seat10, player, Entity, "seat10"))
        End If
        'tracks
        If entitytype.track IsNot Nothing Then
        End If
        '// add the squad
        _squadmanager.AddSquad(squad, player)
        _squadmanager.prossimo()
        ' The texture is applied only when both a file and a number are given, and only after the
        ' crew squad is registered; getTexNumber draws from the map's random source.
        If (entitytype.texfile IsNot Nothing) AndAlso (entitytype.texnumber IsNot Nothing) Then
            Entity.TexModDir = entitytype.texfile
            Entity.TexModNum = entitytype.getTexNumber(_map.rand)

        End If
        Return Entity
    End Function
    Public Function AddCrew(ByVal Type As String, ByVal player As Player, ByVal Parent As Entity, ByVal Seat As String) As Entity
        ' Crew get no position; their hex and MID come from the counters, like every other created
        ' entity.
        Dim crewentity As New Entity(Type, _hex, player, _mid, Parent, Seat)
        _entities.Add(crewentity)
        prossimo()
        Return crewentity
    End Function

    Public Function getCount() As Integer
        Return _entities.Count
    End Function
    ''' <summary>
    ''' Counts every non-human entity, including guns, tows and aircraft.
    ''' </summary>
    Public Function getVehicleCount() As Integer
        Dim count As Integer = 0
        Dim thisEntity As Entity
        For i As Integer = 0 To _entities.Count - 1
            thisEntity = CType(_entities.Item(i), Entity)
            If thisEntity.Human Then
            Else
                count = count + 1
            End If
        Next
        Return count
    End Function
    Public Function getEntity(ByVal Index As Integer) As Entity
        Return CType(_entities(Index), Entity)
    End Function
    ''' <summary>
    ''' Returns the first vehicle type whose type string equals this entity's Type (a case-sensitive
    ''' match), or Nothing when none match, as for a soldier whose type isn't listed.
    ''' </summary>
    Public Function getEntityType(ByVal Index As Integer) As EntityType
        Dim entity As Entity = CType(_entities(Index), Entity)
        Dim entitytype As EntityType
        For i As Integer = 0 To _vehicletypes.Count - 1
            entitytype = CType(_vehicletypes(i), EntityType)
            If entity.Type.Equals(entitytype.type) Then
                Return entitytype
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' The argument must match the lowercase form with at least four digits exactly: "0x8000" is
    ''' found, but "0X8000" or "8000" is not. The first match wins.
    ''' </summary>
    Public Function findEntity(ByVal hex As String) As Entity
        Dim entity As Entity
        Dim entityhex As String
        For i As Integer = 0 To _entities.Count - 1
            entity = CType(_entities.Item(i), Entity)
            entityhex = "0x" + String.Format("{0:x4}", entity.Hex)
            If entityhex.Equals(hex) Then
                Return entity
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the first entity with this MID; counter-issued MIDs differ, but AddEntity or the MID
    ''' setters can create duplicates.
    ''' </summary>
    Public Function findEntity(ByVal mid As Integer) As Entity
        Dim entity As Entity
        For i As Integer = 0 To _entities.Count - 1
            entity = CType(_entities.Item(i), Entity)
            If entity.MID = mid Then
                Return entity
            End If
        Next
        Return Nothing
    End Function
    Public Function getDefinition(ByVal index As Integer) As String

        Dim entity As Entity = CType(_entities(index), Entity)
        ' For a gun, finds the tow (category 7) whose Parent has this gun's hex and makes that tow
        ' the gun's Parent, so each points at the other; Entity.getLink then gives the gun a
        ' LinkTrailer to the tow. If no tow matches, the gun's Parent is left as it was.
        If entity.Category = 0 Then
            For i As Integer = 0 To _entities.Count - 1
                Dim entity1 As Entity = CType(_entities(i), Entity)
                'assign the parent if category truck
                If (Not entity1.Parent Is Nothing) And (entity1.Category = 7) Then
                    If entity.Hex = entity1.Parent.Hex Then
                        entity.Parent = entity1
                        Exit For
                    End If
                End If

            Next
        End If
        Return entity.getDefinition
    End Function
    Public Function getLink(ByVal index As Integer) As String
        Dim Entity As Entity = CType(_entities(index), Entity)
        ' Tows get no link line from the manager.
        If Entity.Category = 7 Then Return Nothing Else Return Entity.getLink
    End Function
    Public Function getInventory(ByVal index As Integer) As String
        Dim Entity As Entity = CType(_entities(index), Entity)
        ' This can be Nothing when no inventory was set.
        Return Entity.Inventory
    End Function
    Public Sub setSquadManager(ByVal squadmanager As SquadManager)
        _squadmanager = squadmanager
    End Sub
    ''' <summary>
    ''' Setting this changes the id given to the next created entity; existing entities keep theirs.
    ''' </summary>
    Public Property Hex() As Integer
        Get
            Return _hex
        End Get
        Set(ByVal Value As Integer)
            _hex = Value
        End Set
    End Property
    Public Property MID() As Integer
        Get
            Return _mid
        End Get
        Set(ByVal Value As Integer)
            _mid = Value
        End Set
    End Property
End Class
