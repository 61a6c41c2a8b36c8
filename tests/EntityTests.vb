''' <summary>
''' Builds Entity and Squad objects directly, with no XML or form, and checks the lines they write
''' into a mission: definitions, links, inventories and squad blocks. The tests share one German
''' Player, and hex ids such as &amp;H8000 come out in the text as 0x8000. Crew, towed guns and
''' aircraft differ from a plain vehicle in where their link goes and in which lines their
''' definition leaves out.
''' </summary>
Public Class EntityTests
    Private ReadOnly german As New Player(0, 1, Player.Germany)

    <Fact>
    Public Sub CrewIsLinkedIntoItsSeatAndWritesNoPosition()
        Dim truck As New Entity(False, "opel", &H8000, New PointF(1, 2), 90, german, 1, Entity.CATEGORY_MOTORIZED, Nothing, 10, 20)
        ' The crew member is given the truck as its vehicle and the seat name driver, so it is
        ' expected to get a link line instead of a position.
        Dim driver As New Entity("ger/ger_rifle", &H8002, german, 2, truck, "driver")

        ' The link names the crew hex first, then the vehicle hex with the seat in quotes; the
        ' truck itself writes a position but no link.
        Assert.Equal(vbTab & "{Link 0x8002 {0x8000 ""driver""}}", driver.getLink())
        Assert.StartsWith(vbTab & "{Human ""ger/ger_rifle"" 0x8002", driver.getDefinition())
        Assert.DoesNotContain("{Position", driver.getDefinition())
        Assert.Contains("{Position 1 2}", truck.getDefinition())
        Assert.Null(truck.getLink())
    End Sub

    <Fact>
    Public Sub AircraftIsWrittenAirborneAndHidden()
        ' Only the category marks this as an aircraft; the plane is expected to get the airborne
        ' chassis and altitude 30 in its definition, and a hidden tag as its link.
        Dim plane As New Entity(False, "ju-87", &H8004, New PointF(0, 0), 0, german, 3, Entity.CATEGORY_AIR_FORCE, Nothing, 0, 0)

        Dim definition As String = plane.getDefinition()
        Assert.Contains("{Chassis ""airborne""", definition)
        Assert.Contains("{Altitude 30}", definition)
        Assert.Equal(vbTab & "{Tags ""hidden"" 0x8004}", plane.getLink())
    End Sub

    <Fact>
    Public Sub GunIsLinkedToTheTrailerThatNamesItAsParent()
        ' These calls need no map or types, so the manager gets Nothing and an empty list, and the
        ' two entities go straight into _entities, with the gun at index 0 and the tow at index 1.
        Dim manager As New EntityManager(Nothing, New ArrayList)
        Dim gun As New Entity(False, "pak40", &H8000, New PointF(5, 5), 0, german, 1, Entity.CATEGORY_ARTILLERY, Nothing, 0, 0)
        ' The tow is built with the gun as its trailer argument; the asserts then expect the gun's
        ' Parent to be the tow, and the trailer link to come from the gun's index with the gun hex
        ' first.
        Dim tow As New Entity(False, "sdkfz7_1", &H8006, New PointF(105, 105), 0, german, 4, Entity.CATEGORY_TRUCK_TRANSPORT, gun, 0, 0)
        manager._entities.Add(gun)
        manager._entities.Add(tow)

        Dim gunDefinition As String = manager.getDefinition(0)
        Dim towDefinition As String = manager.getDefinition(1)

        Assert.Same(tow, gun.Parent)
        Assert.Equal(vbTab & "{LinkTrailer 0x8000 0x8006}", manager.getLink(0))
        Assert.Null(manager.getLink(1))
        Assert.Contains("{Position 5 5}", gunDefinition)
        ' The gun's Able line also turns off passenger emission, which the tow's Able line does
        ' not.
        Assert.Contains("{Able ""-emit_on_attack"" ""-emit_passangers_on_enemy""}", gunDefinition)
        Assert.Contains("{Position 105 105}", towDefinition)
        Assert.Contains("{Able ""-emit_on_attack""}", towDefinition)
    End Sub

    <Fact>
    Public Sub InventoryIdsFollowANewHex()
        Dim tank As New Entity(False, "pz4g", &H8010, New PointF(0, 0), 0, german, 9, Entity.CATEGORY_TANK_UNITS_MEDIUM, Nothing, 0, 0)
        ' The inventory text carries the old hex 0x8010 and a link to 0x8020, so the result shows
        ' which of the two hex values UpdateId rewrites.
        tank.Inventory = vbTab & "{Inventory 0x8010 {item ""bandage"" 3}} {Link 0x8020}"
        tank.Hex = &H8002
        ' After Hex becomes &H8002, only the inventory's own id is expected to change to 0x8002;
        ' the 0x8020 link stays.
        tank.UpdateId()

        Assert.Equal(vbTab & "{Inventory 0x8002 {item ""bandage"" 3}} {Link 0x8020}", tank.Inventory)
    End Sub

    <Fact>
    Public Sub SquadListsItsActorsAndTheCommandersMid()
        Dim squad As New Squad("Riflemen", 4, german)
        For mid As Integer = 7 To 9
            ' MIDs 7, 8 and 9 get hex ids &H8000 + mid * 2, which gives 0x800E, 0x8010 and 0x8012.
            squad.AddMember(New Entity(True, "ger/ger_rifle", &H8000 + mid * 2, New PointF(0, 0), 0, german, mid, squad))
        Next
        ' Commander is an index into the members, not a MID: 1 picks the second member, so the
        ' block is expected to read Commander 8.
        squad.Commander = 1

        Dim definition As String = squad.getDefinition()
        Assert.Contains("{Name ""Riflemen""}", definition)
        Assert.Contains("{Id 4}", definition)
        Assert.Matches("\{Actors +7 8 9\}", definition)
        Assert.Contains("{Commander 8}", definition)
    End Sub
End Class
