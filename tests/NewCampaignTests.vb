''' <summary>
''' Runs MainForm's new-mission button end to end on the files Stage.Create prepares, and checks
''' what is written. That covers the mission file with its players, squads, waypoints and
''' objectives, the map file, the briefing localization and the order of battle on the form. Further
''' tests first change one input with Stage.Edit, a checkbox or a file. They check the refusal when
''' no army type is ticked, the terrain file left by an earlier mission, a map with two zones
''' removed, and a gun whose tow is gone. MapChoiceTests, in the same file, checks which map the
''' button picks.
''' </summary>
Public Class NewCampaignTests
    <Fact>
    Public Sub StartNewCampaignWritesTheMissionTheMapAndTheBriefing()
        Stage.Create()
        Dim form As MainForm = Stage.OpenMainForm()
        Dim calendar As MonthCalendar = Stage.Find(Of MonthCalendar)(form, "calendar")
        ' The calendar's date before the click is kept because the new mission is expected to move
        ' it forward by two to five days.
        Dim before As Date = calendar.SelectionStart

        Stage.Find(Of Button)(form, "btnNewMission").PerformClick()

        Dim mission As String = File.ReadAllText(Path.Combine("mission", "0.mi"))
        Assert.Contains("{mission", mission)
        Assert.Contains("{Player 1}", mission)
        Assert.Contains("{Player 2}", mission)
        Assert.Contains("{Tags ""pointer"" ""pointer2""", mission)
        Assert.Contains("{""t2""", mission)
        Assert.Contains("{waypoints", mission)
        Assert.Contains(vbTab & vbTab & "{Squad", mission)
        Assert.Contains("{name ""Objectives/obj0_capt""}", mission)
        ' Objective names are expected only under Objectives/, never as a bare obj name.
        Assert.DoesNotContain("{name ""obj", mission)
        Assert.Contains("{CameraBound", File.ReadAllText(Path.Combine("mission", "map")))
        ' The briefing is read back from the mod's localization tree, and the same text that
        ' starts with GERMAN Forces is expected in the order of battle box.
        Dim briefing As String = File.ReadAllText(Path.Combine("game", "mods", "DCG-vbnet", "localization", "mission", "single", "3", "0-0-training.lng"))
        Assert.Contains("{""briefing"" ""GERMAN Forces", briefing)
        Assert.Contains("SOVIET Forces", briefing)
        Assert.StartsWith("GERMAN Forces", Stage.Find(Of TextBox)(form, "order_batt_").Text)
        Dim days As Integer = (calendar.SelectionStart - before).Days
        Assert.InRange(days, 2, 5)
        form.Close()
    End Sub

    <Fact>
    Public Sub NoArmyTypeTickedStopsTheCampaignWithAMessage()
        Stage.Create()
        Dim form As MainForm = Stage.OpenMainForm()
        ' Only the four boxes without the 2 suffix are cleared.
        For Each name As String In New String() {"fanteria", "motorizzata", "meccanizzata", "corazzata"}
            Stage.Find(Of CheckBox)(form, name).Checked = False
        Next

        ' The previous mission is read first so the refusal can be shown to leave it untouched.
        Dim before As String = File.ReadAllText(Path.Combine("mission", "0.mi"))

        ' AnswerMessageBox runs the click, dismisses any message box it raises and returns what
        ' that box showed, or Nothing when no box appears.
        Dim shown As String = Stage.AnswerMessageBox(Sub() Stage.Find(Of Button)(form, "btnNewMission").PerformClick())

        Assert.Equal("Army selection for Uman", shown)
        Assert.Equal(before, File.ReadAllText(Path.Combine("mission", "0.mi")))
        form.Close()
    End Sub

    <Fact>
    Public Sub ATerrainLeftByTheLastMissionIsReplacedFromTheFirstArchive()
        Stage.Create()
        ' Maps.xml is edited so that the map's second source is patch.pak, which is written here
        ' as an archive with no entries.
        Stage.Edit("Maps.xml", "<sourcefilename2>\resource\map.pak", "<sourcefilename2>\resource\patch.pak")
        WorkFolder.WriteZip(Path.Combine("game", "resource", "patch.pak"))
        ' map.grs is left as if from an earlier mission; after the click its text is expected to
        ' be empty, so it was replaced rather than kept.
        File.WriteAllText(Path.Combine("mission", "map.grs"), "the last map's terrain")
        Dim form As MainForm = Stage.OpenMainForm()

        Stage.Find(Of Button)(form, "btnNewMission").PerformClick()

        Assert.Equal("", File.ReadAllText(Path.Combine("mission", "map.grs")))
        form.Close()
    End Sub

    <Fact>
    Public Sub AMapWithZonesOnTwoEdgesOnlyLeavesTheTacticsDrawn()
        Stage.Create()
        ' Two zone lines are cut from Maps.xml; with kharkov chosen and locked, the mission is
        ' still expected to be written.
        Stage.Edit("Maps.xml", "<zone>2000 -2000 2800 2000</zone>", "", "<zone>-2000 2000 2000 2800</zone>", "")
        Dim form As MainForm = Stage.OpenMainForm()
        Stage.Find(Of ComboBox)(form, "mappe").SelectedItem = "kharkov"
        Stage.Find(Of CheckBox)(form, "bloccamappa").Checked = True

        Stage.Find(Of Button)(form, "btnNewMission").PerformClick()

        Assert.Contains("{mission", File.ReadAllText(Path.Combine("mission", "0.mi")))
        form.Close()
    End Sub

    <Fact>
    Public Sub AGunWhoseTowIsNotAvailableGoesAlone()
        Stage.Create()
        ' Emptying the track text that named sdkfz7_1 leaves pak40 with no tow, and the mission is
        ' expected to list pak40 under artillery support alone.
        Stage.Edit("Vehicles.xml", "<track>sdkfz7_1</track>", "<track></track>")
        Dim form As MainForm = Stage.OpenMainForm()

        Stage.Find(Of Button)(form, "btnNewMission").PerformClick()

        Assert.Contains(";Forze GERMAN" & vbTab & "Artillery support " & vbTab & "pak40", File.ReadAllText(Path.Combine("mission", "0.mi")))
        form.Close()
    End Sub
End Class

Public Class MapChoiceTests
    ''' <summary>
    ''' Each row gives the player and computer indexes and a date; the map the button settles on is
    ''' expected to follow from those three values.
    ''' </summary>
    <Theory>
    <InlineData(0, 3, "1942-04-15", "tobruk")>
    <InlineData(3, 2, "1943-01-15", "kharkov")>
    <InlineData(1, 3, "1944-10-10", "rhine")>
    <InlineData(1, 3, "1944-07-01", "bocage")>
    Public Sub TheFrontAndSeasonOfTheDateAndNationsChooseTheMap(ByVal player As Integer, ByVal computer As Integer, ByVal day As String, ByVal expected As String)
        Stage.Create()
        Dim form As MainForm = Stage.OpenMainForm()
        Stage.Find(Of ComboBox)(form, "cboPlayer").SelectedIndex = player
        Stage.Find(Of ComboBox)(form, "cboComputer").SelectedIndex = computer
        Stage.Find(Of MonthCalendar)(form, "calendar").SetDate(Date.Parse(day))

        Stage.Find(Of Button)(form, "btnNewMission").PerformClick()

        Assert.Equal(expected, Stage.Find(Of ComboBox)(form, "mappe").Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub AMapBorrowedFromAnotherFrontKeepsItsOwn()
        Stage.Create()
        Dim form As MainForm = Stage.OpenMainForm()
        ' Index 3 against index 2 on 15 April 1942 is expected to get tobruk, and the description
        ' must still give that map's own North Africa front.
        Stage.Find(Of ComboBox)(form, "cboPlayer").SelectedIndex = 3
        Stage.Find(Of ComboBox)(form, "cboComputer").SelectedIndex = 2
        Stage.Find(Of MonthCalendar)(form, "calendar").SetDate(New Date(1942, 4, 15))

        Stage.Find(Of Button)(form, "btnNewMission").PerformClick()

        Assert.Equal("tobruk", Stage.Find(Of ComboBox)(form, "mappe").Text)
        Assert.Contains("FRONT" & vbCrLf & "North Africa", Stage.Find(Of TextBox)(form, "desc_mappa_").Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub MapLockKeepsTheChosenTheatre()
        Stage.Create()
        Dim form As MainForm = Stage.OpenMainForm()
        Stage.Find(Of ComboBox)(form, "mappe").SelectedItem = "kharkov"
        ' With the lock ticked the choice is expected to stay kharkov, and the written map to
        ' carry its CameraBound of -3000 -3000 3000 3000.
        Stage.Find(Of CheckBox)(form, "bloccamappa").Checked = True

        Stage.Find(Of Button)(form, "btnNewMission").PerformClick()

        Assert.Contains("{CameraBound -3000 -3000 3000 3000}", File.ReadAllText(Path.Combine("mission", "map")))
        Assert.Equal("kharkov", Stage.Find(Of ComboBox)(form, "mappe").Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub RandomTacticalGroupDrawsTheArmyTypesItself()
        Stage.Create()
        Dim form As MainForm = Stage.OpenMainForm()
        ' All seven army boxes are cleared, so only the tactical group box can supply army types;
        ' no message is expected, unlike the refusal in NewCampaignTests.
        For Each name As String In New String() {"fanteria", "motorizzata", "meccanizzata", "corazzata", "fanteria2", "meccanizzata2", "corazzata2"}
            Stage.Find(Of CheckBox)(form, name).Checked = False
        Next
        Stage.Find(Of CheckBox)(form, "gruppo_tattico").Checked = True

        Dim shown As String = Stage.AnswerMessageBox(Sub() Stage.Find(Of Button)(form, "btnNewMission").PerformClick())

        Assert.Null(shown)
        Assert.Contains("{mission", File.ReadAllText(Path.Combine("mission", "0.mi")))
        ' The order of battle is expected to name one of the four unit levels.
        Assert.Matches("(Company|Battalion|Regiment|Brigade) level", Stage.Find(Of TextBox)(form, "order_batt_").Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub RandomTacticalGroupGivesASideWhoseArmyFlipsAllFailOneArmyType()
        Stage.Create()
        Dim form As MainForm = Stage.OpenMainForm()
        Stage.Find(Of CheckBox)(form, "gruppo_tattico").Checked = True
        ' The private field rand is swapped by reflection for FailingFlips before the click, so
        ' every two-way draw comes up 0.
        GetType(MainForm).GetField("rand", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form, New FailingFlips())

        Stage.Find(Of Button)(form, "btnNewMission").PerformClick()

        ' Even with every draw failing, each side is expected to end with at least one vehicle
        ' type in categories 1 to 6.
        For Each side As Player In New Player() {form.mission.getFirstPlayer(), form.mission.getAIPlayer()}
            Dim armyTypes As Integer = 0
            For Each type As EntityType In side.VehicleTypes
                If type.category >= 1 AndAlso type.category <= 6 Then armyTypes += 1
            Next
            Assert.NotEqual(0, armyTypes)
        Next
        form.Close()
    End Sub

    ''' <summary>
    ''' Every coin flip of MainForm.newMission's random army types, Next(0, 2), comes up 0.
    ''' </summary>
    Private Class FailingFlips
        Inherits Random

        ''' <summary>
        ''' Only the two-way draw Next(0, 2) is forced to 0; other ranges go to Random, so the rest
        ''' of the mission is drawn as usual.
        ''' </summary>
        Public Overrides Function [Next](ByVal minValue As Integer, ByVal maxValue As Integer) As Integer
            If minValue = 0 AndAlso maxValue = 2 Then Return 0
            Return MyBase.Next(minValue, maxValue)
        End Function
    End Class
End Class
