''' <summary>
''' Holds one unit (a squad soldier, a vehicle, a crew member or a bomb) and renders it as
''' brace-delimited text. Each constructor fills a different set of fields and leaves the rest at
''' their defaults, and those defaults decide the output. getDefinition writes the unit's own block,
''' choosing optional sections from sentinel values (fuel bag -1, enumerator -1, Nothing texture or
''' skeleton) and from the category. getLink writes a separate line that ties a crew member to its
''' vehicle seat or a gun to its tow, or tags an aircraft hidden. The hex id appears in both outputs
''' and, through UpdateId, in the stored inventory text, so UpdateId must run after Hex changes to
''' keep them matching.
''' </summary>
Class Entity
    ''' <summary>
    ''' Squad categories, as Mission.AddNewUnits names them.
    ''' </summary>
    Public Enum Categories
        HumanRifleman = 0
        HumanAssault = 1
        HumanEngineer = 2
        HumanParatrooper = 3
        HumanCommando = 4
    End Enum
    ''' <summary>
    ''' Vehicle categories: 0 gun, 1 motorized, 2 mechanized, 3 to 5 armored, 6 the infantry
    ''' flag's type, 7 tow truck, 8 aircraft. Humans carry -1.
    ''' </summary>
    Public Const CATEGORY_INFANTRY_BATTALION As Integer = -1
    Public Const CATEGORY_ARTILLERY As Integer = 0
    Public Const CATEGORY_MOTORIZED As Integer = 1
    Public Const CATEGORY_MECHANIZED As Integer = 2
    Public Const CATEGORY_TANK_UNITS_LIGHT As Integer = 3
    Public Const CATEGORY_TANK_UNITS_MEDIUM As Integer = 4
    Public Const CATEGORY_TANK_UNITS_HEAVY As Integer = 5
    Public Const CATEGORY_INFANTRY_SQUAD As Integer = 6
    Public Const CATEGORY_TRUCK_TRANSPORT As Integer = 7
    Public Const CATEGORY_AIR_FORCE As Integer = 8
    ''' <summary>
    ''' Chooses the "{Human" header over "{Entity" in getDefinition; only the crew constructor
    ''' forces it True, the others take it from the caller.
    ''' </summary>
    Private _human As Boolean
    ''' <summary>
    ''' The squad-member and crew constructors leave this at -1, which matches none of the category
    ''' checks in getDefinition; getLink treats it as not a tow, so a crew member with a parent and
    ''' a seat gets a seat Link.
    ''' </summary>
    Private _category As Integer = -1
    Private _type As String
    ''' <summary>
    ''' 32768 prints as 0x8000; every constructor overwrites it with the caller's value.
    ''' </summary>
    Private _hex As Integer = 32768
    Private _position As PointF
    Private _turn As Single = 0
    Private _player As Player
    Private _mid As Integer
    ''' <summary>
    ''' -1 means no fuel bag block; any other value, including 0, writes a Chassis/FuelBag Remain
    ''' section.
    ''' </summary>
    Private _fuelbag As Single = -1
    Private _nameid As String
    Private _squad As Squad
    Private _parent As Entity
    Private _seat As String
    ''' <summary>
    ''' Text whose first "0x" token UpdateId rewrites to the current hex.
    ''' </summary>
    Private _inventory As String = Nothing
    Private _skeleton As String = Nothing
    Private _texmoddir As String
    ''' <summary>
    ''' TexMod is written only when both the dir and the num are non-Nothing; empty strings still
    ''' produce the line.
    ''' </summary>
    Private _texmodnum As String = Nothing
    ''' <summary>
    ''' -1 suppresses the Extender block; any other value is written as its number.
    ''' </summary>
    Private _enumerator As Integer = -1

    Public _map As Map
    ''' <summary>
    ''' Production and cost are set only by the vehicle constructor and are read only through their
    ''' properties.
    ''' </summary>
    Private _production As Integer
    Private _cost As Integer

    ''' <summary>
    ''' Squad-member constructor: category stays -1 and the parent stays Nothing, so getDefinition
    ''' always writes Position and xform for these units.
    ''' </summary>
    Public Sub New(ByVal human As Boolean, ByVal Type As String, ByVal Hex As Integer, ByVal Position As PointF, ByVal Turn As Single, _
    ByVal player As Player, ByVal Mid As Integer, ByVal squad As Squad)
        _human = human
        _type = Type
        _hex = Hex
        _position = Position
        _turn = Turn
        _player = player
        _mid = Mid
        _squad = squad
    End Sub
    'vehicles
    Public Sub New(ByVal human As Boolean, ByVal Type As String, ByVal Hex As Integer, ByVal Position As PointF, _
                   ByVal Turn As Single, ByVal player As Player, ByVal Mid As Integer, ByVal category As Integer, _
                   ByVal parent As Entity, ByVal production As Integer, ByVal cost As Integer)
        ' A parent makes a vehicle positionless in getDefinition unless its category is 0 (gun) or
        ' 7 (tow); the category also selects the aircraft chassis and the Able flags.
        _human = human
        _type = Type
        _hex = Hex
        _position = Position
        _turn = Turn
        _player = player
        _mid = Mid
        _category = category
        _parent = parent
        _production = production
        _cost = cost
    End Sub
    'crew
    Public Sub New(ByVal Type As String, ByVal Hex As Integer, ByVal player As Player, ByVal Mid As Integer, ByVal Parent As Entity, ByVal Seat As String)
        ' Crew are always humans and get no position or heading; because Parent is set and the
        ' category stays -1, getDefinition omits Position, and the seat Link places them.
        _human = True
        _type = Type
        _hex = Hex
        _player = player
        _mid = Mid
        _parent = Parent
        _seat = Seat
    End Sub

    'bomb
    Public Sub New(ByVal human As Boolean, ByVal Type As String, ByVal Hex As Integer, ByVal player As Player, ByVal Mid As Integer, _
                   ByVal Category As Integer, ByVal Parent As Entity)
        ' A bomb gets no position or heading here. These are only written when Parent is Nothing
        ' or Category is 0 or 7.
        _human = human
        _type = Type
        _hex = Hex
        _player = player
        _mid = Mid
        _category = Category
        _parent = Parent
    End Sub
    ''' <summary>
    ''' "{0:x4}" pads to at least four lowercase digits but never truncates: 32768 gives 0x8000, 10
    ''' gives 0x000a and 70000 gives 0x11170.
    ''' </summary>
    Public Function getHex(ByVal hex As Integer) As String
        Return "0x" + String.Format("{0:x4}", hex)
    End Function
    ''' <summary>
    ''' Same text as getHex(_hex).
    ''' </summary>
    Public Function getHexString() As String
        Return "0x" + String.Format("{0:x4}", _hex)
    End Function
    Private Function getPosition() As String
        Return "{Position " + Local.FloatToString(_position.X) + " " + Local.FloatToString(_position.Y) + "}"
    End Function
    Private Function getTurn() As String
        Return "{xform zl " + Local.FloatToString(_turn) + "}"
    End Function
    Private Function getTexMod() As String
        If (_texmoddir Is Nothing) OrElse (_texmodnum Is Nothing) Then
            Return ""
        Else
            ' The dir and the num are each wrapped in double quotes inside one braced pair.
            Return vbTab + vbTab + "{TexMod {""" + _texmoddir + """ """ + _texmodnum + """}}" + vbCrLf
        End If
    End Function
    Private Function getExtender() As String

        ' Trim on the integer turns it into text, so 3 becomes "3".
        If _enumerator <> -1 Then
            Return vbTab + vbTab + "{Extender ""enumerator""" + vbCrLf + vbTab + _
                        vbTab + vbTab + "{number " + Trim(_enumerator) + "}" + vbCrLf + vbTab + _
                   vbTab + "}"
        Else
            Return ""
        End If

    End Function
    Public Function getDefinition() As String
        Dim Definition As String = Nothing
        If _human Then
            Definition = vbTab + "{Human """ + _
                  _type + """ " + _
                  getHex(_hex) + vbCrLf
        Else
            Definition = vbTab + "{Entity """ + _
                  _type + """ " + _
                  getHex(_hex) + vbCrLf
        End If
        ' Parentless units, guns and their tows write Position and xform. A crew member's place
        ' comes from its seat Link.
        If _parent Is Nothing Or _category = CATEGORY_ARTILLERY Or _category = CATEGORY_TRUCK_TRANSPORT Then
            Definition += vbTab + vbTab + getPosition() + vbCrLf
            Definition += vbTab + vbTab + getTurn() + vbCrLf
        End If
        Definition += getTexMod()
        'We want the files to save without extra "".
        If _skeleton IsNot Nothing Then
            If Not _skeleton.Equals("") Then
                Definition += vbTab + vbTab + "{Skeleton" + vbCrLf
                Definition += vbTab + vbTab + vbTab + _skeleton + vbCrLf
                Definition += vbTab + vbTab + "}" + vbCrLf
            End If
        End If
        Definition += getExtender()
        ' Aircraft get a fixed airborne chassis at altitude 30, and getLink also tags them hidden.
        If _category = CATEGORY_AIR_FORCE Then
            Definition += vbTab + vbTab + "{DisableObstacles}" + vbCrLf
            Definition += vbTab + vbTab + "{Chassis ""airborne""" + vbCrLf
            Definition += vbTab + vbTab + vbTab + "{AirborneMode 1}" + vbCrLf
            Definition += vbTab + vbTab + vbTab + "{Altitude 30}" + vbCrLf
            Definition += vbTab + vbTab + "}" + vbCrLf

        End If

        ' A fuel bag opens its own Chassis block, so an aircraft with a fuel bag gets two Chassis
        ' sections.
        If _fuelbag <> -1 Then
            Definition += vbTab + vbTab + "{Chassis" + vbCrLf
            Definition += vbTab + vbTab + vbTab + "{FuelBag" + vbCrLf
            Definition += vbTab + vbTab + vbTab + vbTab + "{Remain " + Local.FloatToString(_fuelbag) + "}" + vbCrLf
            Definition += vbTab + vbTab + vbTab + "}" + vbCrLf
            Definition += vbTab + vbTab + "}" + vbCrLf

        End If
        If _nameid IsNot Nothing Then
            Definition += vbTab + vbTab + "{NameId " + _nameid + "}" + vbCrLf
        End If
        ' Guns get two minus-prefixed Able entries and tows get one; other categories get none.
        If _category = CATEGORY_ARTILLERY Then
            Definition += vbTab + vbTab + "{Able ""-emit_on_attack"" ""-emit_passangers_on_enemy""}" + vbCrLf
        End If
        If _category = CATEGORY_TRUCK_TRANSPORT Then
            Definition += vbTab + vbTab + "{Able ""-emit_on_attack""}" + vbCrLf
        End If
        ' Player and MID always close the block; _player must be set or this line throws a
        ' NullReferenceException.
        Definition += vbTab + vbTab + "{Player " + Trim(_player.Number) + "}" + vbCrLf
        Definition += vbTab + vbTab + "{MID " + Trim(_mid) + "}" + vbCrLf
        Definition += vbTab + "}"
        Return Definition
    End Function
    Public Function getLink() As String
        ' The branches are tested in order, and _parent.Hex is read only after the parent check
        ' has passed. Crew (category -1, with a parent and seat "driver") get Link. A seatless gun
        ' with a parent gets LinkTrailer. An aircraft gets Tags hidden. A squad soldier gets
        ' Nothing.
        If (Not _parent Is Nothing) And (Not _category = CATEGORY_TRUCK_TRANSPORT) And (Not _seat Is Nothing) Then
            Return vbTab + "{Link " + getHex(_hex) + " {" + getHex(_parent.Hex) + " """ + _seat + """}}"
        ElseIf (Not _parent Is Nothing) And (_category = CATEGORY_ARTILLERY) Then
            Return vbTab + "{LinkTrailer " + getHex(_hex) + " " + getHex(_parent.Hex) + "}"
        ElseIf _category = CATEGORY_AIR_FORCE Then
            Return vbTab + "{Tags ""hidden"" " + getHex(_hex) + "}"
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Call this after setting Hex so that the inventory text names the new id.
    ''' </summary>
    Public Sub UpdateId()
        If _inventory IsNot Nothing Then
            _inventory = replaceHex(_inventory, _hex)
        End If
    End Sub
    Private Function replaceHex(ByVal data As String, ByVal hex As Integer) As String
        ' If the data has no "0x", or fewer than six characters from that point on, Substring
        ' throws an ArgumentOutOfRangeException.
        Dim i As Integer = data.IndexOf("0x")
        Dim oldHex As String = data.Substring(i, 6)
        Dim newHex As String = "0x" + String.Format("{0:x4}", hex)
        ' Every occurrence of the old id is replaced, not just the first. For example, "{Item
        ' 0x8000}" with hex 32784 becomes "{Item 0x8010}".
        Return data.Replace(oldHex, newHex)

    End Function
    Public Property Inventory() As String
        Get
            Return _inventory
        End Get
        Set(ByVal value As String)
            _inventory = value
        End Set
    End Property
    Public Property Skeleton() As String
        Get
            Return _skeleton
        End Get
        Set(ByVal value As String)
            _skeleton = value
        End Set
    End Property
    Public Property Human() As Boolean
        Get
            Return _human
        End Get
        Set(ByVal Value As Boolean)
            _human = Value
        End Set
    End Property
    Public Property Type() As String
        Get
            Return _type
        End Get
        Set(ByVal Value As String)
            _type = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting this does not touch the inventory; UpdateId has to follow.
    ''' </summary>
    Public Property Hex() As Integer
        Get
            Return _hex
        End Get
        Set(ByVal Value As Integer)
            _hex = Value
        End Set
    End Property
    Public Property Position() As PointF
        Get
            Return _position
        End Get
        Set(ByVal Value As PointF)
            _position = Value
        End Set
    End Property
    Public Property Turn() As Single
        Get
            Return _turn
        End Get
        Set(ByVal Value As Single)
            _turn = Value
        End Set
    End Property
    Public Property player() As Player
        Get
            Return _player
        End Get
        Set(ByVal Value As Player)
            _player = Value
        End Set
    End Property
    Public Property MID() As Integer
        Get
            Return _mid
        End Get
        Set(ByVal value As Integer)
            _mid = value
        End Set
    End Property
    ''' <summary>
    ''' -1 turns the FuelBag block off.
    ''' </summary>
    Public Property FuelBag() As Single
        Get
            Return _fuelbag
        End Get
        Set(ByVal value As Single)
            _fuelbag = value
        End Set
    End Property
    Public Property NameId() As String
        Get
            Return _nameid
        End Get
        Set(ByVal value As String)
            _nameid = value
        End Set
    End Property
    Public Property squad() As Squad
        Get
            Return _squad
        End Get
        Set(ByVal Value As Squad)
            _squad = Value
        End Set
    End Property
    ''' <summary>
    ''' getLink reads Parent.Hex; EntityManager.getDefinition replaces a gun's Parent with its tow.
    ''' </summary>
    Public Property Parent() As Entity
        Get
            Return _parent
        End Get
        Set(ByVal Value As Entity)
            _parent = Value
        End Set
    End Property
    Public Property Seat() As String
        Get
            Return _seat
        End Get
        Set(ByVal Value As String)
            _seat = Value
        End Set
    End Property
    Public Property TexModDir() As String
        Get
            Return _texmoddir
        End Get
        Set(ByVal value As String)
            _texmoddir = value
        End Set
    End Property
    Public Property TexModNum() As String
        Get
            Return _texmodnum
        End Get
        Set(ByVal value As String)
            _texmodnum = value
        End Set
    End Property

    ''' <summary>
    ''' -1 turns the Extender block off.
    ''' </summary>
    Public Property Enumerator() As Integer
        Get
            Return _enumerator
        End Get
        Set(ByVal value As Integer)
            _enumerator = value
        End Set
    End Property

    Public Property Category() As Integer
        Get
            Return _category
        End Get
        Set(ByVal value As Integer)
            _category = value
        End Set
    End Property
    Public Property Production() As Integer
        Get
            Return _production
        End Get
        Set(ByVal value As Integer)
            _production = value
        End Set
    End Property
    Public Property Cost() As Integer
        Get
            Return _cost
        End Get
        Set(ByVal value As Integer)
            _cost = value
        End Set
    End Property

End Class
