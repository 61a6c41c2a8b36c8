''' <summary>
''' Holds one side's setup (slot index, number and nation code, plus tactics and edge values set
''' through properties) and builds that side's lists of usable vehicle and squad types. AddTypes
''' scans the shared type lists and keeps entries that match the player's nation and the battle
''' date, and for vehicles also a category flag enabled for this player's slot. The slot lookup uses
''' _index, so Index must hold its final value before AddTypes runs. Results build up in the two
''' protected lists, which callers read or replace through the VehicleTypes and SquadTypes
''' properties.
''' </summary>
Friend Class Player

#Region "Attributes and Properties"
    ''' <summary>
    ''' Nation codes; AddTypes keeps only types whose nation field equals the player's nation value.
    ''' </summary>
    Public Const Civilian As Integer = 0
    Public Const UK As Integer = 1
    Public Const USA As Integer = 2
    Public Const USSR As Integer = 3
    Public Const Germany As Integer = 4

    Private _index As Integer
    Private _number As Integer
    Private _nation As Integer
    Private _tactics As Integer
    Private _edge As Integer

    ''' <summary>
    ''' AddTypes appends here without clearing first, so a second call adds duplicate entries.
    ''' </summary>
    Protected _vehicletypes As New ArrayList
    Protected _squadtypes As New ArrayList

    Public Sub New(ByVal Index As Integer, ByVal Number As Integer, ByVal Nation As Integer)
        _index = Index
        _number = Number
        _nation = Nation
    End Sub

    Public Sub AddTypes(ByVal vehicletypes As ArrayList, ByVal squadtypes As ArrayList, ByVal datetime As Date, ByVal gruppo_tattico As ArrayList)
        ' Squad types whose start or end date is not after 1 Jan 1900 are treated as undated and
        ' kept whatever the battle date.
        Dim nullDate As New Date(1900, 1, 1)
        Dim i As Integer
        Dim vt As EntityType
        Dim j As Integer
        Dim st As EntityType

        For i = 0 To vehicletypes.Count - 1
            vt = CType(vehicletypes(i), EntityType)
            If vt.nation = _nation Then
                ' Each player has six flags in gruppo_tattico, starting at _index * 6 (index 1
                ' uses items 6 to 11). Because Or is used rather than OrElse, all six items are
                ' read, so the list needs at least 6 * (_index + 1) entries.
                If (gruppo_tattico.Item(0 + _index * 6) AndAlso vt.category = Entity.CATEGORY_INFANTRY_SQUAD) Or _
                    (gruppo_tattico.Item(1 + _index * 6) AndAlso vt.category = Entity.CATEGORY_MOTORIZED) Or _
                    (gruppo_tattico.Item(2 + _index * 6) AndAlso vt.category = Entity.CATEGORY_MECHANIZED) Or _
                    (gruppo_tattico.Item(3 + _index * 6) AndAlso (vt.category = Entity.CATEGORY_TANK_UNITS_LIGHT Or vt.category = Entity.CATEGORY_TANK_UNITS_MEDIUM Or vt.category = Entity.CATEGORY_TANK_UNITS_HEAVY)) Or _
                    (gruppo_tattico.Item(4 + _index * 6) AndAlso (vt.category = Entity.CATEGORY_ARTILLERY Or vt.category = Entity.CATEGORY_TRUCK_TRANSPORT)) Or _
                    (gruppo_tattico.Item(5 + _index * 6) AndAlso vt.category = Entity.CATEGORY_AIR_FORCE) Then
                    ' The date window is inclusive at both ends, so a battle date equal to enddate
                    ' still qualifies. Vehicles have no undated exception, so a vehicle type with
                    ' default dates is never added.
                    If datetime >= vt.startdate AndAlso datetime <= vt.enddate Then _vehicletypes.Add(vt)
                End If
            End If
        Next
        For j = 0 To squadtypes.Count - 1
            st = CType(squadtypes(j), EntityType)
            If st.nation = _nation Then
                ' Both dates must be real for the window to apply; a type with only a start date
                ' set falls to the unconditional add below.
                If st.startdate > nullDate AndAlso st.enddate > nullDate Then
                    If datetime >= st.startdate AndAlso datetime <= st.enddate Then _squadtypes.Add(st)
                Else
                    _squadtypes.Add(st)
                End If
            End If
        Next
    End Sub

    Public Property Index() As Integer
        Get
            Return _index
        End Get
        Set(ByVal Value As Integer)
            _index = Value
        End Set
    End Property

    Public Property Number() As Integer
        Get
            Return _number
        End Get
        Set(ByVal Value As Integer)
            _number = Value
        End Set
    End Property

    Public Property Nation() As Integer
        Get
            Return _nation
        End Get
        Set(ByVal Value As Integer)
            _nation = Value
        End Set
    End Property

    Public Property Tactics() As Integer
        Get
            Return _tactics
        End Get
        Set(ByVal Value As Integer)
            _tactics = Value
        End Set
    End Property

    Public Property Edge() As Integer
        Get
            Return _edge
        End Get
        Set(ByVal Value As Integer)
            _edge = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter swaps in the caller's list, and later AddTypes calls append to that list.
    ''' </summary>
    Public Property VehicleTypes() As ArrayList
        Get
            Return _vehicletypes
        End Get
        Set(ByVal Value As ArrayList)
            _vehicletypes = Value
        End Set
    End Property

    Public Property SquadTypes() As ArrayList
        Get
            Return _squadtypes
        End Get
        Set(ByVal Value As ArrayList)
            _squadtypes = Value
        End Set
    End Property
#End Region

End Class
