''' <summary>
''' Squads group entities under a commander, who is stored as an index into the member list.
''' SquadManager owns all squads and hands out squad ids from a counter that prossimo advances. A
''' squad is either built by the save reader and passed in, or created from an entity type, in which
''' case its commander and members are made through the EntityManager. Either way, all members are
''' placed at one random point in the player's starting zone. getDefinition writes a squad back out
''' in the same brace format the save reader parses.
''' </summary>
Class Squad
    Public _name As String
    Private _id As Integer
    Private _commander As Integer
    Private _player As Player
    Public _members As New ArrayList
    Private _crew As Boolean
    Sub New(ByVal Name As String, ByVal Id As Integer, ByVal player As Player)
        _name = Name
        _id = Id
        _player = player
    End Sub
    Sub New(ByVal Name As String, ByVal Id As Integer, ByVal player As Player, ByVal crew As Boolean)
        _name = Name
        _id = Id
        _player = player
        _crew = crew
    End Sub
    Public Function AddMember(ByVal Member As Entity) As Entity
        _members.Add(Member)
        Return Member
    End Function
    Public Function getMember(ByVal index As Integer) As Entity
        Return _members.Item(index)
    End Function
    Public Function getCount() As Integer
        Return _members.Count
    End Function
    ''' <summary>
    ''' Each MID is preceded by a space, so MIDs 5 and 9 give " 5 9"; an empty squad returns
    ''' Nothing.
    ''' </summary>
    Public Function getMIDs() As String
        Dim stringtoreturn As String = Nothing
        Dim e As Entity
        For i As Integer = 0 To _members.Count - 1
            e = _members.Item(i)
            stringtoreturn += " " & Trim(e.MID)
        Next
        Return stringtoreturn
    End Function
    Public Function getDefinition() As String
        Dim s As String = Nothing
        s = vbTab & vbTab & "{Squad" & vbCrLf
        s += vbTab & vbTab & vbTab & "{Name " & Chr(34) & _name & Chr(34) & "}" & vbCrLf
        s += vbTab & vbTab & vbTab & "{Id " & Trim(_id) & "}" & vbCrLf
        ' Because getMIDs already starts with a space, the Actors line has two spaces after the
        ' tag, which the reader's split must tolerate.
        s += vbTab & vbTab & vbTab & "{Actors " & getMIDs() & "}" & vbCrLf
        s += vbTab & vbTab & vbTab & "{Commander " & getCommander.ToString & "}" & vbCrLf
        s += vbTab & vbTab & "}"
        Return s
    End Function
    ''' <summary>
    ''' Maps the commander index to that member's MID. It needs at least one member and an index
    ''' within the list.
    ''' </summary>
    Public Function getCommander() As Integer
        Dim e As Entity = _members.Item(_commander)
        Return e.MID
    End Function
    Public Property player() As Player
        Get
            Return _player
        End Get
        Set(ByVal Value As Player)
            _player = Value
        End Set
    End Property
    Public Property Commander() As Integer
        Get
            Return _commander
        End Get
        Set(ByVal Value As Integer)
            _commander = Value
        End Set
    End Property
    Public Property Crew() As Boolean
        Get
            Return _crew
        End Get
        Set(ByVal Value As Boolean)
            _crew = Value
        End Set
    End Property
End Class
Class SquadManager
    Private _entitymanager As EntityManager
    Private _map As Map
    Private _name As String
    Private _id As Integer = 0
    Public _squads As New ArrayList
    Sub New(ByVal entitymanager As EntityManager, ByVal map As Map)
        _entitymanager = entitymanager
        _map = map
    End Sub
    Public Sub AddSquad(ByVal squad As Squad, ByVal player As Player)
        Dim startingZone As Integer = player.Edge
        _squads.Add(squad)
        Dim entitiesstartposition As PointF = _map.getRandomLocation(startingZone)
        Dim member As Entity
        For i As Integer = 0 To squad.getCount - 1
            member = squad.getMember(i)
            member.Position = entitiesstartposition
        Next
    End Sub
    Public Sub prossimo()
        _id += 1
    End Sub
    Public Sub AddSquad(ByVal entitytype As EntityType, ByVal player As Player)
        Dim startingZone As Integer = player.Edge
        ' The name is kept in a field, so a category outside these five reuses the previous
        ' squad's name, or Nothing for the first squad.
        If entitytype.category = Entity.Categories.HumanRifleman Then _name = "Riflemen"
        If entitytype.category = Entity.Categories.HumanAssault Then _name = "Assault"
        If entitytype.category = Entity.Categories.HumanEngineer Then _name = "Engineers"
        If entitytype.category = Entity.Categories.HumanParatrooper Then _name = "Paratroopers"
        If entitytype.category = Entity.Categories.HumanCommando Then _name = "Commandos"
        Dim squad As New Squad(_name, _id, player)
        prossimo()
        _squads.Add(squad)
        Dim zoneposition As PointF = _map.getRandomLocation(startingZone)

        Dim member As Entity
        ' The commander is created first, which is why Commander is index 0. The commander and all
        ' members share the one zone position.
        member = squad.AddMember(_entitymanager.AddHuman(entitytype.commander, player, squad, zoneposition))
        squad.Commander = 0
        For i As Integer = 0 To entitytype.members.Count - 1
            squad.AddMember(_entitymanager.AddHuman(entitytype.members.Item(i).ToString, player, squad, zoneposition))
        Next
    End Sub
    Public Function getCount() As Integer
        Return _squads.Count
    End Function
    ''' <summary>
    ''' Counts only squads whose Crew flag is False.
    ''' </summary>
    Public Function getCountExcludingCrews() As Integer
        Dim s As Integer = 0
        Dim squad As Squad
        For i As Integer = 0 To _squads.Count - 1
            squad = _squads.Item(i)
            If squad.Crew = False Then s += 1
        Next
        Return s
    End Function
    Public Function getSquad(ByVal Index As Integer) As Squad
        Return _squads.Item(Index)
    End Function
    Public Function getDefinition(ByVal index As Integer) As String
        Dim squad As Squad = _squads.Item(index)
        Return squad.getDefinition
    End Function
    Public Property ID() As Integer
        Get
            Return _id
        End Get
        Set(ByVal Value As Integer)
            _id = Value
        End Set
    End Property
End Class
