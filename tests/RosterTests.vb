''' <summary>
''' Drives the Roster dialog, the reinforcements form, that MainForm opens on a new save, and checks
''' the mission written when the dialog closes. ContinueCampaign prepares the files, opens the form,
''' stamps the save's write time and calls timer1_Tick. Reading and clicking happen in the handler
''' that runs while the dialog is open, and results are copied out to locals for the asserts that
''' follow. The tests cover the survivor and reinforcement lists, ticking against the production
''' reserve, the refusal when a reinforcement would empty the reserve, and the refund for a survivor
''' whose crew died.
''' </summary>
Public Class RosterTests
    <Fact>
    Public Sub ANewSaveOpensTheRosterAndClosingItWritesTheNextMission()
        ' These locals are filled inside the handler and asserted after the dialog has closed.
        Dim survivors, reinforcements As TreeView
        Dim production As String = Nothing
        Dim equipment As New List(Of String)
        Dim squad As New List(Of String)

        Dim form As MainForm = ContinueCampaign(Sub(roster)
                                                    survivors = Stage.Find(Of TreeView)(roster, "Superstiti")
                                                    reinforcements = Stage.Find(Of TreeView)(roster, "Rinforzi")
                                                    production = Stage.Find(Of Label)(roster, "production").Text
                                                    Dim tank As TreeNode = survivors.Nodes("Armored").Nodes("1")
                                                    ' The double-click handler is called directly on
                                                    ' survivor 1, the tank, which is expected to fill
                                                    ' the equip list with its ammunition, items and
                                                    ' fuel.
                                                    roster.SuperstitiNodeMouseDoubleClick(survivors, New TreeNodeMouseClickEventArgs(tank, MouseButtons.Left, 2, 0, 0))
                                                    For Each item As Object In Stage.Find(Of CheckedListBox)(roster, "equip").Items
                                                        equipment.Add(item.ToString())
                                                    Next
                                                    ' Selecting the second squad is expected to fill the
                                                    ' plotone tree and the vehicle and tow labels and
                                                    ' pictures.
                                                    Stage.Find(Of ListBox)(roster, "squads").SelectedIndex = 1
                                                    squad.AddRange(Texts(Stage.Find(Of TreeView)(roster, "plotone").Nodes))
                                                    For Each name As String In New String() {"nome_mezzo_sq", "nome_traino"}
                                                        squad.Add(Stage.Find(Of Label)(roster, name).Text)
                                                    Next
                                                    squad.Add((Stage.Find(Of PictureBox)(roster, "mezzo").Image IsNot Nothing).ToString())
                                                    squad.Add((Stage.Find(Of PictureBox)(roster, "traino").Image IsNot Nothing).ToString())
                                                End Sub)

        ' Survivors are grouped by kind with a count, and each unit node lists its crew with their
        ' MIDs in brackets.
        Assert.Equal(New String() {"1 Armored", "1 Artillery", "1 Truck", "2 Infantry"}, Texts(survivors.Nodes))
        Assert.Equal(New String() {"ger_tank_com [2]", "ger_tank_crew [3]"}, Texts(survivors.Nodes("Armored").Nodes("1").Nodes))
        Assert.NotEmpty(reinforcements.Nodes)
        Assert.Equal("200", production)
        ' The tank's 38 fuel shown here is expected again as Remain 38 in the written mission.
        Assert.Equal(New String() {"pz4_ap 40", "pz4_he 30", "bandage 3", "Fuel 38"}, equipment.ToArray())
        Assert.Equal(New String() {"ger_rifle [6]", "pak40 [4]", "sdkfz7_1 [5]", "True", "True"}, squad.ToArray())
        Dim mission As String = File.ReadAllText(Path.Combine("mission", "0.mi"))
        Assert.Contains("{Entity ""pz4g"" 0x8000", mission)
        Assert.Contains("{Remain 38}", mission)
        ' Crew 2 is linked to the tank 0x8000 as commander, and the trailer link pairs 0x8006 with
        ' 0x8008.
        Assert.Contains("{Link 0x8002 {0x8000 ""commander""}}", mission)
        Assert.Contains("{LinkTrailer 0x8006 0x8008}", mission)
        Assert.Contains("{item ""pz4_ap"" 40}", mission)
        ' No entity with MID 10 is expected, and nine entities are expected for player 0.
        Assert.DoesNotContain("{MID 10}", mission)
        Assert.Equal(9, CountOfPlayer(form, 0))
        form.Close()
    End Sub

    <Fact>
    Public Sub TickingChargesTheReserveAndClosingDropsExactlyTheUnticked()
        ' Reserve values are sampled between clicks: at the start, after unticking the tow, after
        ' ticking it back, and after the last three clicks.
        Dim steps As New List(Of Integer)
        ' Survivors 5 and 9 end unticked and are absent here; the ticked gun and its crew are
        ' appended in the handler.
        Dim expected As New List(Of Integer) From {1, 2, 3, 4, 6, 8}
        Dim mission As Mission = Nothing

        ' With no unit size for the AI, player 0's reinforcements end the list, the aircraft last.
        Dim form As MainForm = ContinueCampaign(Sub(roster)
                                                    mission = roster._mission
                                                    Dim survivors As TreeView = Stage.Find(Of TreeView)(roster, "Superstiti")
                                                    Dim gun As TreeNode = Stage.Find(Of TreeView)(roster, "Rinforzi").Nodes("Artillery").Nodes(0)
                                                    Dim tow As TreeNode = survivors.Nodes("Truck").Nodes("5")
                                                    steps.Add(mission.productionreserve)
                                                    Click(roster, tow)
                                                    steps.Add(mission.productionreserve)
                                                    Click(roster, tow)
                                                    steps.Add(mission.productionreserve)
                                                    Click(roster, tow)
                                                    Click(roster, survivors.Nodes("Infantry").Nodes("9"))
                                                    Click(roster, gun)
                                                    steps.Add(mission.productionreserve)
                                                    expected.Add(CInt(gun.Name))
                                                    For Each crew As TreeNode In gun.Nodes
                                                        expected.Add(CInt(crew.Name))
                                                    Next
                                                End Sub, "<company2>True", "<company2>False")

        ' Unticking the tow returns 5 to the reserve and ticking it back takes the 5 again; the
        ' final 170 is what is left after the tow and infantry 9 are dropped and the gun is paid
        ' for.
        Assert.Equal(New Integer() {200, 205, 200, 170}, steps.ToArray())
        Dim kept As New List(Of Integer)
        For Each unit As Entity In mission.getEntityManager()._entities
            kept.Add(unit.MID)
        Next
        Assert.Equal(expected.ToArray(), kept.ToArray())
        ' The reserve left after closing is expected back on the form.
        Assert.Equal(170, form._productionreserve)
        form.Close()
    End Sub

    <Fact>
    Public Sub AReinforcementThatWouldEmptyTheReserveIsRefused()
        Dim shown As String = Nothing
        Dim checkedAfter As Boolean = True
        Dim reserveAfter As Integer

        ContinueCampaign(Sub(roster)
                             Dim aircraft As TreeNode = Stage.Find(Of TreeView)(roster, "Rinforzi").Nodes("Air Force").Nodes(0)
                             ' The reserve is set to 50 first so that it cannot cover the
                             ' aircraft; the click must then show a message, leave the box
                             ' unticked and keep the reserve at 50.
                             roster._mission.productionreserve = 50
                             shown = Stage.AnswerMessageBox(Sub() Click(roster, aircraft))
                             checkedAfter = aircraft.Checked
                             reserveAfter = roster._mission.productionreserve
                         End Sub).Close()

        Assert.NotNull(shown)
        Assert.False(checkedAfter)
        Assert.Equal(50, reserveAfter)
    End Sub

    <Fact>
    Public Sub DroppingASurvivorWhoseCrewDiedRefundsHalfItsPrice()
        Dim steps As New List(Of Integer)
        Stage.Create()
        Dim save As String = Path.Combine("save", "mission.scn")
        ' Inserting {Dead} before {MID 6} is expected to leave gun 4 with no crew nodes.
        Stage.Edit(save, "{MID 6}", "{Dead}{MID 6}")
        File.SetLastWriteTime(save, Date.Today.AddHours(1))

        ContinueStagedCampaign(Sub(roster)
                                   Dim gun As TreeNode = Stage.Find(Of TreeView)(roster, "Superstiti").Nodes("Artillery").Nodes("4")
                                   steps.Add(gun.GetNodeCount(True))
                                   Click(roster, gun)
                                   steps.Add(roster._mission.productionreserve)
                               End Sub).Close()

        ' Dropping the crewless gun is expected to raise the reserve from 200 to 218.
        Assert.Equal(New Integer() {0, 218}, steps.ToArray())
    End Sub

    ''' <summary>
    ''' Starts the program on the stand-in, lets the game write a new save, and runs the action in
    ''' the Roster dialog the program then shows, closing it afterwards.
    ''' </summary>
    Private Function ContinueCampaign(ByVal onRoster As Action(Of reinforcements), ByVal ParamArray settings() As String) As MainForm
        Stage.Create(settings)
        Return ContinueStagedCampaign(onRoster)
    End Function

    ''' <summary>
    ''' Unlike ContinueCampaign, this leaves the staged files alone, so a caller can edit them
    ''' first. The save's write time is set after the form has opened, and timer1_Tick is then
    ''' called directly as the trigger that opens the dialog.
    ''' </summary>
    Private Function ContinueStagedCampaign(ByVal onRoster As Action(Of reinforcements)) As MainForm
        Dim form As MainForm = Stage.OpenMainForm()
        File.SetLastWriteTime(Path.Combine("save", "mission.scn"), Date.Now)
        Stage.WhenOpened(Function(open) TypeOf open Is reinforcements, Sub(open) onRoster(CType(open, reinforcements)), Sub() form.timer1_Tick(Nothing, Nothing))
        Return form
    End Function

    ''' <summary>
    ''' Clicks the node's check box with the mouse, where Mono's TreeView draws it.
    ''' </summary>
    Private Sub Click(ByVal roster As reinforcements, ByVal node As TreeNode)
        Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim tree As TreeView = node.TreeView
        ' Expanding and scrolling first make node.Bounds describe the row as drawn; for a
        ' collapsed or scrolled-off node the computed point would miss the box.
        tree.ExpandAll()
        node.EnsureVisible()
        ' CheckBoxLeft is not public, so reflection is used to get the x position of the node's
        ' check box.
        Dim left As Integer = CInt(GetType(TreeView).GetMethod("CheckBoxLeft", Hidden).Invoke(tree, New Object() {node}))
        ' The press lands 3 pixels inside the box at the row's middle; for example, a box at x 20
        ' on a row at y 36 that is 18 high is hit at (23, 45).
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, left + 3, node.Bounds.Y + node.Bounds.Height \ 2, 0)
        ' OnMouseDown is protected, so it is invoked through reflection to make the tree handle
        ' the press as a real click.
        GetType(Control).GetMethod("OnMouseDown", Hidden).Invoke(tree, New Object() {args})
    End Sub

    ''' <summary>
    ''' Returns node texts in display order, for comparing a whole level of a tree at once.
    ''' </summary>
    Private Function Texts(ByVal nodes As TreeNodeCollection) As String()
        Dim result As New List(Of String)
        For Each node As TreeNode In nodes
            result.Add(node.Text)
        Next
        Return result.ToArray()
    End Function

    ''' <summary>
    ''' Counts the mission's entities whose player has the given Index.
    ''' </summary>
    Private Function CountOfPlayer(ByVal form As MainForm, ByVal index As Integer) As Integer
        Dim count As Integer = 0
        For Each unit As Entity In form.mission.getEntityManager()._entities
            If unit.player.Index = index Then count += 1
        Next
        Return count
    End Function
End Class
