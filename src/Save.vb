' Rebuilds the player's forces from a saved mission. The base handler loads the save's lines, then
' successive passes over those lines do the work: player 1 entity blocks become Entity objects,
' then seats and trailers, inventories and squads are attached to them, and finally every entity
' is renumbered. The link, inventory and squad passes look entities up by the ids written in the
' save, so they must run after ReadEntities and before UpdateIds replaces those ids. Afterwards
' the companion game file is scanned to set the mission's production reserve, with a bonus when
' the campaign has just started.
Imports System.IO

Class Save : Inherits FileHandler
    Private _mission As Mission
    Sub New(ByVal savefile As String, ByVal mission As Mission)
        MyBase.New(savefile)
        _mission = mission
        ReadFile()
        ReadEntities()
        ReadLinks()
        ReadInventories()
        ReadSquads()
        UpdateIds()

        'added a bonus if the game is very at the bigining
        Dim justcreated As Boolean
        Dim tmpproductionreserve As Integer = MainForm._productionreserve
        ' The game file sits beside the mission file, so "saves\slot\mission.scn" becomes
        ' "saves\slot\game.scn". The path must contain "mission.scn", otherwise IndexOf gives -1
        ' and Substring throws.
        Dim gamesavefile As String = savefile.Substring(0, savefile.IndexOf("mission.scn")) & "game.scn"
        Dim linetext As String
        Dim objReader As TextReader
        objReader = New StreamReader(gamesavefile)
        linetext = objReader.ReadLine
        justcreated = True
        While Not linetext Is Nothing
            If linetext.Contains("{GameProgress") Then
                ' Only a "{GameProgress 1 0" line earns the bonus of 50. The inner loop then reads
                ' on from that same line until it finds "{CurrentObjective 0}" or reaches the end
                ' of the file, and the lines it reads are not seen again by the outer loop.
                If linetext.Contains("{GameProgress 1 0") Then
                    tmpproductionreserve += 50
                    While Not linetext Is Nothing
                        If linetext.Contains("{CurrentObjective 0}") Then
                            justcreated = False
                            Exit While
                        End If
                        linetext = objReader.ReadLine
                    End While
                    ' When no "{CurrentObjective 0}" follows, a further 10 per MainForm.umanobj is
                    ' added. With a reserve of 100 and umanobj 3 the result is 100 + 50 + 30 =
                    ' 180, against 150 when the objective line is found.
                    If justcreated = True Then
                        tmpproductionreserve += (10 * MainForm.umanobj)
                    End If
                    ' If the game file has no matching GameProgress line, the mission's production
                    ' reserve is left untouched.
                    _mission.productionreserve = tmpproductionreserve
                End If
            End If
            linetext = objReader.ReadLine
        End While
        objReader.Close()
    End Sub
    ''' <summary>
    ''' Creates an Entity for each live player 1 vehicle or human block, reading its type, ids,
    ''' fuel, name, texture and skeleton. Each block is wrapped in a one-line FileHandler so
    ''' FindData and findSection can search it.
    ''' </summary>
    Protected Sub ReadEntities()
        Dim i, start As Integer
        Dim text, match As String
        Dim brace As Brace
        Dim com As String
        Dim ishuman As Boolean
        Dim chassis As String
        Dim fb, tb As FileHandler
        For i = 0 To _filearray.Count - 1
            text = _filearray.Item(i).ToString
            ishuman = False
            match = "{Entity "
            ' A line with {Entity is a vehicle. Only when that is absent is {Human tried, and
            ' ishuman then marks the result as a human.
            start = text.IndexOf(match)
            If start = -1 Then
                ishuman = True
                match = "{Human "
                start = text.IndexOf(match)
            End If
            If start > -1 Then
                brace = New Brace(i, start, True)
                com = vbTab & getBraceText(brace)
                ' Blocks without "{Player 1}" are ignored, as are dead entities and those whose
                ' chassis section is broken or contains "wheel".
                If com.IndexOf("{Player 1}") > -1 Then
                    fb = New FileHandler(Nothing)
                    fb.FileArray.Add(com)
                    chassis = fb.findSection("Chassis")
                    If chassis Is Nothing Then chassis = ""
                    If com.IndexOf("{Dead}") = -1 AndAlso chassis.IndexOf("{Broken}") = -1 AndAlso chassis.IndexOf("wheel") = -1 Then
                        'checks entities already destroyed
                        Try
                            ' Any failure inside this Try, such as a missing or non-numeric MID,
                            ' lands in the empty Catch. Because AddEntity is the last step, that
                            ' entity is then simply not added.
                            Dim mid As Integer = Convert.ToInt32(fb.FindData("MID"))
                            ' The first "0x" id in the block is read as four hex digits, so
                            ' "0x01A2" gives 418.
                            Dim hex As Integer = getHex(com)

                            Dim m1, m2 As Integer
                            m1 = com.IndexOf(Chr(34))
                            m2 = com.IndexOf(Chr(34), m1 + 1)
                            ' The entity type is the text between the first two double quotes of
                            ' the block.
                            Dim te As String = com.Substring(m1 + 1, m2 - (m1 + 1))

                            Dim captures As String = fb.findSection("CapturedByUser")
                            Dim enm As New Entity(ishuman, te, hex, _mission.getFirstPlayer, mid, 0, Nothing)
                            ' A captured entity starts out owned by the AI player, so a captured
                            ' vehicle takes its category, production and cost from the AI player's
                            ' vehicle types. The vehicle is then handed back to the first player.
                            If Not captures Is Nothing Then
                                enm = New Entity(ishuman, te, hex, _mission.getAIPlayer, mid, 0, Nothing)
                            End If
                            If ishuman Then
                                'humans
                                enm.Category = Entity.CATEGORY_INFANTRY_BATTALION
                            Else
                                Dim unknowntype As Boolean = True
                                'vehicles
                                For v As Integer = 0 To enm.player.VehicleTypes.Count - 1
                                    If te = enm.player.VehicleTypes.Item(v).type Then
                                        enm.Category = enm.player.VehicleTypes.Item(v).category
                                        enm.Production = enm.player.VehicleTypes.Item(v).production
                                        enm.Cost = enm.player.VehicleTypes.Item(v).cost
                                        'changed this for capture ability
                                        If Not captures Is Nothing Then
                                            enm.player = _mission.getFirstPlayer()
                                        End If
                                        unknowntype = False
                                        Exit For
                                    End If
                                Next
                                ' A vehicle whose type is not in its owner's type list is skipped
                                ' and never added.
                                If unknowntype Then GoTo NxtFor
                            End If

                            Dim findfuel As String = fb.findSection("FuelBag")
                            If Not findfuel Is Nothing Then
                                tb = New FileHandler(Nothing)
                                tb.FileArray.Add(findfuel)
                                Dim t As String = tb.FindData("Remain")
                                If Not t Is Nothing Then
                                    ' Remaining fuel is rounded up, so 12.3 becomes 13.
                                    enm.FuelBag = Math.Ceiling(StringToFloat(t))
                                End If
                            End If

                            Dim NameId As String = fb.FindData("NameId")
                            If Not NameId Is Nothing Then
                                enm.NameId = NameId
                            End If

                            Dim entitynumber As String = fb.FindData("number")
                            If Not entitynumber Is Nothing Then
                                enm.Enumerator = Convert.ToInt32(entitynumber)
                            End If

                            Dim texmod As String = fb.FindData("TexMod")
                            If Not texmod Is Nothing Then
                                ' TexMod carries two quoted values: the first becomes the texture
                                ' directory and the second the texture number.
                                m1 = texmod.IndexOf(Chr(34))
                                m2 = texmod.IndexOf(Chr(34), m1 + 1)
                                Dim td As String = texmod.Substring(m1 + 1, m2 - (m1 + 1))
                                m1 = texmod.IndexOf(Chr(34), m2 + 1)
                                m2 = texmod.IndexOf(Chr(34), m1 + 1)
                                Dim tn As String = texmod.Substring(m1 + 1, m2 - (m1 + 1))
                                enm.TexModDir = td
                                enm.TexModNum = tn
                            End If

                            Dim skeleton As String = fb.FindData("Skeleton")
                            If Not skeleton Is Nothing Then
                                Dim tfb As New FileHandler(Nothing)
                                Dim skeletonlines As String() = skeleton.Split(New String() {System.Environment.NewLine}, StringSplitOptions.None)
                                For j As Integer = 0 To skeletonlines.Length - 1
                                    tfb.FileArray.Add(skeletonlines(j))
                                Next
                                ' The skeleton is split into lines so FindSectionSet can pick out
                                ' the "basis body detail" BoneSave set. An entity that has a
                                ' skeleton but no such set gets an empty string.
                                Dim bone As String = tfb.FindSectionSet("BoneSave " & Chr(34) & "basis body detail", vbCrLf & vbTab & vbTab & vbTab)
                                If Not bone Is Nothing Then
                                    enm.Skeleton = bone
                                Else
                                    enm.Skeleton = ""
                                End If
                            End If

                            _mission.getEntityManager.AddEntity(enm, _mission.getFirstPlayer)
                        Catch
                        End Try
                    End If
                End If
NxtFor:
            End If
        Next
    End Sub
    ''' <summary>
    ''' Each link names two entity ids. If either entity was not created by ReadEntities (dead,
    ''' another player's, or of unknown type), the link is ignored.
    ''' </summary>
    Protected Sub ReadLinks()
        Dim i, start As Integer
        Dim text, match As String
        Dim brace As Brace
        Dim h1, h2 As String
        Dim es, et As Entity
        Dim seat As String
        For i = 0 To _filearray.Count - 1
            text = _filearray.Item(i).ToString
            match = "{Link "
            start = text.IndexOf(match)
            If start > -1 Then
                brace = New Brace(i, start, True)
                Dim delinked As String = getBraceText(brace)
                ' The second id is searched for from offset 12, which passes over the first id in
                ' text like "{Link 0x0012 0x0034 ...", where the first id ends at offset 11. The
                ' seat is the text between the first and last quotes, and the first entity becomes
                ' a passenger of the second.
                h1 = getHex(delinked, 0)
                h2 = getHex(delinked, 12)
                Dim m1, m2 As Integer
                m1 = delinked.IndexOf(Chr(34))
                m2 = delinked.LastIndexOf(Chr(34))
                seat = delinked.Substring(m1 + 1, m2 - (m1 + 1))
                es = _mission.getEntityManager.findEntity(h1)
                et = _mission.getEntityManager.findEntity(h2)
                If Not es Is Nothing AndAlso Not et Is Nothing Then
                    es.Parent = et
                    es.Seat = seat
                End If
            Else
                match = "{LinkTrailer "
                start = text.IndexOf(match)
                If start > -1 Then
                    ' Trailer links are read from the single line rather than the brace block.
                    ' Searching from offset 19 skips the first id in "{LinkTrailer 0x0012
                    ' 0x0034}". Here the second entity is parented to the first, the reverse of a
                    ' seat link.
                    Dim h3 As String = getHex(text, 0)
                    Dim h4 As String = getHex(text, 19)
                    Dim ea As Entity = _mission.getEntityManager.findEntity(h3)
                    Dim eb As Entity = _mission.getEntityManager.findEntity(h4)
                    If Not ea Is Nothing AndAlso Not eb Is Nothing Then
                        eb.Parent = ea
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Each inventory block is stored whole, with a leading tab, on the entity whose id comes first
    ''' in it; inventories of entities not loaded are dropped.
    ''' </summary>
    Protected Sub ReadInventories()
        Dim i, start As Integer
        Dim text, match As String
        Dim brace As Brace
        Dim h As String
        Dim e As Entity
        Dim section As String
        For i = 0 To _filearray.Count - 1
            text = _filearray.Item(i).ToString
            match = "{Inventory "
            start = text.IndexOf(match)
            If start > -1 Then
                brace = New Brace(i, start, True)
                section = vbTab & getBraceText(brace)
                h = getHex(section, 0)
                e = _mission.getEntityManager.findEntity(h)
                If Not e Is Nothing Then e.Inventory = section
            End If
        Next
    End Sub
    Protected Sub ReadSquads()
        Dim i, start As Integer
        Dim text, match As String
        Dim brace As Brace
        Dim name, actors, squadblock As String
        Dim fb As FileHandler
        Dim id As Integer
        For i = 0 To _filearray.Count - 1
            text = _filearray.Item(i).ToString
            match = "{Squad"
            start = text.IndexOf(match)
            ' Only lines ending exactly in "{Squad" open a squad block, so a "{Squads" container
            ' line does not match.
            If text.EndsWith(match) Then
                brace = New Brace(i, start, True)
                squadblock = getBraceText(brace)

                fb = New FileHandler(Nothing)
                fb.FileArray.Add(squadblock)
                name = fb.FindData("Name")
                ' Strips the first and last characters, the quotes around the name.
                name = name.Substring(1, name.Length - 2)
                id = Convert.ToInt32(fb.FindData("Id"))
                actors = fb.FindData("Actors")
                If Not actors Is Nothing Then
                    Dim commandermid As Integer = Convert.ToInt32(fb.FindData("Commander"))
                    Dim squadmanager As SquadManager = _mission.getSquadManager
                    ' The squad takes its name and id from the manager's counter rather than from
                    ' the save. The counter advances even if the squad ends up empty and is
                    ' dropped.
                    Dim squad As New Squad(squadmanager.ID.ToString, squadmanager.ID, _mission.getFirstPlayer)
                    squadmanager.prossimo()
                    Dim array As String() = actors.Split(Chr(32))
                    Dim si, pi As Integer
                    For si = 0 To array.Length - 1
                        ' Actors are space-separated MIDs, and members missing from the entity
                        ' manager are left out. Commander becomes the index of the member whose
                        ' MID matches, and stays 0 when none does.
                        pi = Convert.ToInt32(array(si))
                        Dim mem As Entity = _mission.getEntityManager.findEntity(pi)
                        If Not mem Is Nothing Then
                            squad.AddMember(mem)
                            If mem.MID = commandermid Then squad.Commander = squad.getCount - 1
                        End If
                    Next
                    If squad.getCount > 0 Then
                        ' AddSquad moves every member to one random point in the first player's
                        ' starting zone.
                        squadmanager.AddSquad(squad, _mission.getFirstPlayer)
                    End If
                End If
            End If
        Next
    End Sub
    Private Function getHex(ByVal text As String) As Integer
        Dim hn As Integer = text.IndexOf("0x")
        Dim hex As String = text.Substring(hn, 6)
        Return Convert.ToInt32(hex, 16)
    End Function
    ''' <summary>
    ''' Returns six characters, "0x" plus four digits, found at or after start. It throws when no
    ''' "0x" follows.
    ''' </summary>
    Private Function getHex(ByVal text As String, ByVal start As Integer) As String
        Dim hn As Integer = text.IndexOf("0x", start)
        Dim hex As String = text.Substring(hn, 6)
        Return hex
    End Function
    ''' <summary>
    ''' Each entity, in manager order, takes the manager's current Hex and MID and rebuilds its id.
    ''' em.prossimo runs after each assignment, so the next entity is assigned from the manager's
    ''' following state.
    ''' </summary>
    Private Sub UpdateIds()
        Dim em As EntityManager = _mission.getEntityManager
        Dim en As Entity
        For i As Integer = 0 To em.getCount - 1
            en = em.getEntity(i)
            en.Hex = em.Hex
            en.MID = em.MID
            en.UpdateId()
            em.prossimo()
        Next
    End Sub
End Class
