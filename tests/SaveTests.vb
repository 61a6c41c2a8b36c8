''' <summary>
''' Tests that reading a written save fills a mission with the right entities, squads and production
''' reserve. Each test goes through ReadSave, which makes a fresh working folder and writes the save
''' and game progress into it. It then sets the reserve and objective count on the shared MainForm
''' instance and builds a map, vehicle types and a mission with two players. Only after all that
''' does it build a Save over the mission, and the tests then read the results from the mission.
''' </summary>
Public Class SaveTests
    Private Const Survivors As String =
        "{Entity ""pz4g"" 0x8120" & vbCrLf & vbTab & "{Chassis" & vbCrLf & vbTab & vbTab & "{FuelBag {Remain 12.3}}" & vbCrLf & vbTab & "}" & vbCrLf & vbTab & "{Player 1}" & vbCrLf & vbTab & "{MID 40}" & vbCrLf & "}" & vbCrLf &
        "{Human ""humans/ger_tank_com"" 0x8124" & vbCrLf & vbTab & "{Player 1}" & vbCrLf & vbTab & "{MID 41}" & vbCrLf & "}" & vbCrLf &
        "{Human ""humans/ger_rifle"" 0x8126" & vbCrLf & vbTab & "{Chassis}" & vbCrLf & vbTab & "{Dead}" & vbCrLf & vbTab & "{Player 1}" & vbCrLf & vbTab & "{MID 42}" & vbCrLf & "}" & vbCrLf &
        "{Entity ""pak40"" 0x8130" & vbCrLf & vbTab & "{Chassis}" & vbCrLf & vbTab & "{Player 1}" & vbCrLf & vbTab & "{MID 50}" & vbCrLf & "}" & vbCrLf &
        "{Entity ""sdkfz7_1"" 0x8132" & vbCrLf & vbTab & "{Chassis}" & vbCrLf & vbTab & "{Player 1}" & vbCrLf & vbTab & "{MID 51}" & vbCrLf & "}" & vbCrLf &
        "{Entity ""pz2l"" 0x8134" & vbCrLf & vbTab & "{Chassis {Broken}}" & vbCrLf & vbTab & "{Player 1}" & vbCrLf & vbTab & "{MID 52}" & vbCrLf & "}" & vbCrLf &
        "{Entity ""t34_0"" 0x8136" & vbCrLf & vbTab & "{Chassis}" & vbCrLf & vbTab & "{Player 2}" & vbCrLf & vbTab & "{MID 53}" & vbCrLf & "}" & vbCrLf &
        "{Link 0x8124 {0x8120 ""commander""}}" & vbCrLf &
        "{Link 0x8126 {0x8120 ""driver""}}" & vbCrLf &
        "{LinkTrailer 0x8130 0x8132}" & vbCrLf &
        "{Inventory 0x8120" & vbCrLf & vbTab & "{item ""bandage"" 3}" & vbCrLf & "}" & vbCrLf &
        "{Squads" & vbCrLf & vbTab & "{Squad" & vbCrLf & vbTab & vbTab & "{Name ""Riflemen""}" & vbCrLf & vbTab & vbTab & "{Id 7}" & vbCrLf &
        vbTab & vbTab & "{Actors 42 41}" & vbCrLf & vbTab & vbTab & "{Commander 41}" & vbCrLf & vbTab & "}" & vbCrLf &
        vbTab & "{Squad" & vbCrLf & vbTab & vbTab & "{Name ""Gone""}" & vbCrLf & vbTab & vbTab & "{Id 8}" & vbCrLf &
        vbTab & vbTab & "{Actors 42}" & vbCrLf & vbTab & vbTab & "{Commander 42}" & vbCrLf & vbTab & "}" & vbCrLf & "}"

    <Fact>
    Public Sub ASaveGivesTheLivingUnitsOfPlayerOneWithTheirLinksAndNewIds()
        ' Seven entities are saved, and four are expected to survive. The dead rifleman, the pz2l
        ' with a broken chassis and the t34_0 of player 2 are left out.
        Dim mission As Mission = ReadSave(Survivors, "{GameProgress 2 1}")
        Dim manager As EntityManager = mission.getEntityManager()

        Assert.Equal(4, manager.getCount())
        Dim tank As Entity = manager.getEntity(0)
        Dim commander As Entity = manager.getEntity(1)
        Dim gun As Entity = manager.getEntity(2)
        Dim tow As Entity = manager.getEntity(3)
        ' Hex numbers are expected to restart at 0x8000 in steps of two, so the commander's link
        ' reads 0x8002.
        Assert.Equal(New Object() {"pz4g", &H8000, 1, 4}, New Object() {tank.Type, tank.Hex, tank.MID, tank.Category})
        ' The saved fuel of 12.3 is expected to be read as 13.
        Assert.Equal(13.0F, tank.FuelBag)
        Assert.StartsWith(vbTab & "{Inventory 0x8000" & Environment.NewLine & vbTab & "{item ""bandage"" 3}", tank.Inventory)
        Assert.Equal(vbTab & "{Link 0x8002 {0x8000 ""commander""}}", commander.getLink())
        Assert.Equal(-1, commander.Category)
        ' The LinkTrailer line joins 0x8130 and 0x8132, so the towing vehicle is expected to have
        ' the gun as its Parent.
        Assert.Same(gun, tow.Parent)
        ' The four kept entities take MIDs 1 to 4, so the next MID is 5.
        Assert.Equal(5, manager.MID)

        ' Squad 8 holds only the dead actor 42, so only one squad is expected. Squad 7 keeps actor
        ' 41, whose new MID is 2.
        Assert.Equal(1, mission.getSquadManager().getCount())
        Dim squad As Squad = mission.getSquadManager().getSquad(0)
        Assert.Same(commander, squad.getMember(0))
        Assert.Equal(2, squad.getCommander())
        Assert.Equal(0, mission.productionreserve)
    End Sub

    ''' <summary>
    ''' ReadSave starts every case with a reserve of 100 and three objectives. Only these game
    ''' progress texts change from case to case.
    ''' </summary>
    <Theory>
    <InlineData("{GameProgress 1 0}", 180)>
    <InlineData("{GameProgress 1 0}" & vbCrLf & "{CurrentObjective 0}", 150)>
    <InlineData("{GameProgress 2 0}", 0)>
    Public Sub AFreshCampaignAddsTheProgressBonus(ByVal progress As String, ByVal expected As Integer)
        Dim mission As Mission = ReadSave(Survivors, progress)

        Assert.Equal(expected, mission.productionreserve)
    End Sub

    <Fact>
    Public Sub FuelWrittenWithADecimalCommaIsReadInTheMachinesCulture()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' German culture writes decimals with a comma.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim mission As Mission = ReadSave(Survivors.Replace("12.3", "12,3"), "{GameProgress 2 1}")

            Assert.Equal(13.0F, mission.getEntityManager().getEntity(0).FuelBag)
        Finally
            ' Tests run one at a time, so the next test would run under the changed culture unless
            ' it is restored here.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ''' <summary>
    ''' Reads the save into a mission as MainForm.newMission does, with a reserve of 100 and three
    ''' objectives in the last mission.
    ''' </summary>
    Private Function ReadSave(ByVal save As String, ByVal game As String) As Mission
        Stage.Create()
        File.WriteAllText(Path.Combine("save", "mission.scn"), save)
        File.WriteAllText(Path.Combine("save", "game.scn"), game)
        File.SetLastWriteTime(Path.Combine("save", "mission.scn"), Date.Today.AddHours(1))
        Dim form As MainForm = Global.fow.My.MyProject.Forms.MainForm
        ' These fields are set before the Save is built, because the reading is checked against
        ' them.
        form._productionreserve = 100
        form.umanobj = 3
        Dim vehicles As New FileHandlerXML("Vehicles.xml")
        vehicles.ReadXML()
        Dim map As New Map(New Random(1), ".\mission\map", ".\game", "\resource\map.pak")
        map.setBound(Map.Right, 4000)
        map.setBound(Map.Bottom, 4000)
        Dim types As ArrayList = vehicles.getEntityTypes("/vehicles/vehicle")
        Dim mission As New Mission(".\mission\0.mi", map, New Date(1943, 5, 1), types)
        ' Only player 1 gets vehicle types and tactical flags.
        mission.AddPlayer(1, Player.Germany).AddTypes(types, New ArrayList, New Date(1943, 5, 1), Stage.AllFlags())
        mission.AddPlayer(2, Player.USSR)
        Dim saved As New Save(".\save\mission.scn", mission)
        Return mission
    End Function
End Class
