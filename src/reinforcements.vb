' Builds a form where the player reviews surviving units and buys reinforcements, then trims the
' mission's entity list to match the choices. The constructor reads the entity manager's list.
' Entries 0 through superst go into the Superstiti tree, all ticked, and later player-0 entries go
' into the Rinforzi tree, all unticked. Each unit is grouped under a category node and, when it
' has a parent, under that parent's node. The AfterCheck handlers charge or refund
' productionreserve as level-1 nodes are ticked: half the cost for survivors and the full cost for
' reinforcements. On close, entities whose nodes are left unticked are removed from the shared
' list, while other handlers show a unit's inventory or a squad's members, vehicle and towed
' piece.
Partial Class reinforcements
Public _mission As Mission
''' <summary>
''' Indexed everywhere as MID - 1, because every tree node's Name holds its entity's MID.
''' </summary>
Public restanti As New ArrayList
''' <summary>
''' Holds player 0's squad objects in the same order as the squads list box items.
''' </summary>
Public squadre As New ArrayList

Sub New(ByVal mission As Mission)
	
	Me._mission = mission
	
    ' The Me.InitializeComponent call is required for Windows Forms designer support.
    Me.InitializeComponent()
	' restanti refers to the entity manager's own list, not a copy. Entities removed in
	' ReinforcementsFormClosed therefore also disappear from restanti.
	restanti = Me._mission._entitymanager._entities
	Dim allsquads As ArrayList = Me._mission._entitymanager._squadmanager._squads

    '
    ' Add any constructor code after InitializeComponent call
	Dim j As Integer
	Dim k As Integer
	Dim p As Integer
	Dim q As Integer
	Dim cat As Integer
	Dim myparent As String
	Dim mytype As String
	squads.Items.Clear()
    For k = 0 To (allsquads.Count) - 1
        ' Only player 0's squads are listed, and squadre holds them in the same order, so
        ' SquadsSelectedIndexChanged uses the list position as a direct index into squadre.
        If allsquads(k).player.index = 0 Then
			squads.Items.Add(allsquads(k)._name)
			squadre.Add(allsquads(k))
		End If
	Next
	' Each mission objective is listed by its description only.
	obbiettivi.Items.Clear()
	For j = 0 To (_mission._objectives.Count) - 1
		obbiettivi.Items.Add(_mission._objectives(j).description)
	Next j
	tactical_group.Items.Clear()
	' Appends the first entry of forze, so the label text grows by one suffix each time a form is
	' built.
	label6.Text = label6.Text + " - " + _mission.forze.Item(0)
	' Platoon units from truppe0 are listed first, then battalion units from unita0.
	For k = 0 To _mission.truppe0.Count - 1
		tactical_group.Items.Add(_mission.truppe0.Item(k)) 'carica le unita' del plotone nella listbox
	Next
	For k = 0 To _mission.unita0.Count - 1
		tactical_group.Items.Add(_mission.unita0.Item(k)) 'carica le unita' del battaglione nella listbox
	Next k
	
	Dim sort As String = ""
	Dim name As String = ""
	Dim unitMid As String = ""
	' Shows the reserve before any tick or untick changes it.
	production.Text = CStr(_mission.productionreserve)
	' Entries 0 to superst, bounds included, form the survivors group; everything after superst is
	' offered as reinforcements.
	For k = 0 To _mission.superst
		cat = restanti.Item(k).category
		name = restanti.Item(k).type
		unitMid = restanti.Item(k).mid
		' Survivors' fuel is pooled into the mission's fuelreserve and shown in fuel_rest after
		' the loop.
		If restanti.Item(k).fuelbag > 0 Then
			_mission.fuelreserve += restanti.Item(k).fuelbag
		End If
		' sort is both the key and text of the top-level node and the base of its image file, e.g.
		' "Armored.jpg". A category not listed here leaves sort as it was for the previous entity.
		Select Case cat
			Case Entity.CATEGORY_ARTILLERY
				sort = "Artillery"
				
			Case Entity.CATEGORY_MOTORIZED
				sort = "Motorized"
				
			Case Entity.CATEGORY_MECHANIZED
				sort = "Mechanized"
				
			Case Entity.CATEGORY_TANK_UNITS_HEAVY, Entity.CATEGORY_TANK_UNITS_LIGHT, Entity.CATEGORY_TANK_UNITS_MEDIUM
				sort = "Armored"
				
			Case Entity.CATEGORY_INFANTRY_BATTALION
				sort = "Infantry"
				' Slashes become underscores and the first seven characters are dropped, so
				' "ABCDEFGH/IJ" becomes "ABCDEFGH_IJ" and then "H_IJ". The result names the node
				' text and its image.
				name = Mid(Replace(name, "/", "_"), 8)
				
			Case Entity.CATEGORY_INFANTRY_SQUAD
				sort = "Infantry"
				
			Case Entity.CATEGORY_TRUCK_TRANSPORT
				sort = "Truck"
				
			Case Entity.CATEGORY_AIR_FORCE
				sort = "Air Force"
		End Select
		
        ' Units without a parent, and trucks even when they have one, become level-1 nodes
        ' directly under their category. All other units hang under their parent's node.
        If restanti.Item(k).parent Is Nothing Or cat = Entity.CATEGORY_TRUCK_TRANSPORT Then
			
			'truck in panzerschreck := category 0
			
			'il mezzo e' la piattaforma, va creato come categoria
			If Superstiti.Nodes.ContainsKey(sort) Then
                If restanti(k).parent Is Nothing Or cat = Entity.CATEGORY_TRUCK_TRANSPORT Then
					'siamo arrivati al mezzo
					If Not (Superstiti.Nodes(Superstiti.Nodes.IndexOfKey(sort)).Nodes.ContainsKey(restanti(k).mid)) Then
						' Level-1 text is "name [MID-cost]", and the node uses "name.jpg" both
						' normally and when selected.
						Superstiti.Nodes(Superstiti.Nodes.IndexOfKey(sort)).Nodes.Add(unitMid, name + " [" + unitMid + "-" + restanti(k).cost.ToString + "]", name + ".jpg", name + ".jpg")
						' The category text is rebuilt from its direct child count, e.g. the third
						' vehicle gives "3 Armored". Level-2 crew nodes do not add to it.
						Superstiti.Nodes(Superstiti.Nodes.IndexOfKey(sort)).Text = Superstiti.Nodes(Superstiti.Nodes.IndexOfKey(sort)).GetNodeCount(False).ToString + " " + sort
						' Survivors start ticked, which means kept; only unticked ones are removed
						' when the form closes.
						Superstiti.Nodes(Superstiti.Nodes.IndexOfKey(sort)).Nodes(unitMid).Checked = True
                    End If
				Else
					'prima bisogna distinguere i truffoli dalle truffolesse
					'la truffolessa mancherebbe, e qui mi interessa salvare quel 
					'parent della truffolessa
					Dim i As Integer = Superstiti.Nodes.IndexOfKey(sort)
					Dim mp As Integer = Superstiti.Nodes(i).Nodes.IndexOfKey(restanti(k).parent.mid)
					If Superstiti.Nodes(i).Nodes.ContainsKey(restanti(k).parent.mid) Then
						Dim aParent As New TreeNode(unitMid)
						
						aParent.Name = unitMid
						aParent.Text = name + " [" + unitMid + "-" + restanti(k).cost.ToString + "]"
						aParent.ImageKey = name + ".jpg"
						aParent.SelectedImageKey = name + ".jpg"
						
						Superstiti.Nodes(i).Nodes(mp).Nodes.Add(aParent)
						'fa del bel numero
						Superstiti.Nodes(i).Nodes(mp).Nodes(unitMid).Checked = True
					Else
						MessageBox.Show("Err=1 Inform to support@mail.example")
                    End If
				End If
			Else
				' Nodes.Add returns the new node, so one chain creates the category and its first
				' unit.
				Superstiti.Nodes.Add(sort, sort, sort + ".jpg", sort + ".jpg").Nodes.Add(unitMid, name + " [" + unitMid + "-" + restanti(k).cost.ToString + "]", name + ".jpg", name + ".jpg")
				Superstiti.Nodes(sort).Checked = True
				Superstiti.Nodes(sort).Nodes(unitMid).Checked = True
				Superstiti.Nodes(Superstiti.Nodes.IndexOfKey(sort)).Text = Superstiti.Nodes(Superstiti.Nodes.IndexOfKey(sort)).GetNodeCount(False).ToString + " " + sort
					
			End If
		Else
			' A child is grouped by its parent's category, not its own. Battalions and squads both
			' map to Infantry, and name still holds the child's own type.
			Select Case restanti(k).parent.category
					Case Entity.CATEGORY_ARTILLERY
						sort = "Artillery"
					Case Entity.CATEGORY_MOTORIZED
						sort = "Motorized"
					Case Entity.CATEGORY_MECHANIZED
						sort = "Mechanized"
					Case Entity.CATEGORY_TANK_UNITS_HEAVY, Entity.CATEGORY_TANK_UNITS_LIGHT, Entity.CATEGORY_TANK_UNITS_MEDIUM
						sort = "Armored"
					Case Entity.CATEGORY_INFANTRY_BATTALION, Entity.CATEGORY_INFANTRY_SQUAD
						sort = "Infantry"
					Case Entity.CATEGORY_TRUCK_TRANSPORT
						sort = "Truck"
					Case Entity.CATEGORY_AIR_FORCE
						sort = "Air Force"
			End Select
			' When the parent's category is still missing, it is created with a placeholder node
			' for the parent. That node shows the parent's type, MID and cost.
			If Not (Superstiti.Nodes.ContainsKey(sort)) Then
				myparent = restanti(k).parent.mid
				mytype = restanti(k).parent.type
				Superstiti.Nodes.Add(sort, sort, sort + ".jpg", sort + ".jpg").Nodes.Add(myparent, mytype + " [" + myparent + "-" + restanti(k).parent.cost.ToString + "]", mytype + ".jpg", mytype + ".jpg")
				Superstiti.Nodes(sort).Checked = True
				Superstiti.Nodes(sort).Nodes(myparent).Checked = True
			End If
			' q is -1 when the parent has no node yet under this category; the Else branch below
			' then creates it.
			p = Superstiti.Nodes.IndexOfKey(sort)
			q = Superstiti.Nodes(p).Nodes.IndexOfKey(restanti(k).parent.mid)
			If Superstiti.Nodes(p).Nodes.ContainsKey(restanti(k).parent.mid) Then
				Dim fanteria As New TreeNode(unitMid)
				
				fanteria.Name = unitMid
				' Crew nodes under a survivor show no cost, unlike level-1 nodes.
				fanteria.Text = name + " [" + unitMid + "]"
				fanteria.ImageKey = name + ".jpg"
				fanteria.SelectedImageKey = name + ".jpg"
				
				Superstiti.Nodes(p).Nodes(q).Nodes.Add(fanteria)
				Superstiti.Nodes(p).Nodes(q).Nodes(unitMid).Checked = True
			Else
				myparent = restanti(k).parent.mid
				mytype = restanti(k).parent.type
				Superstiti.Nodes(p).Nodes.Add(myparent, mytype + " [" + myparent + "-" + restanti(k).parent.cost.ToString + "]", mytype + ".jpg", mytype + ".jpg")
				Superstiti.Nodes(p).Nodes(myparent).Checked = True
				
				Dim fanteria As New TreeNode(unitMid)
				
				fanteria.Name = unitMid
				fanteria.Text = name + " [" + unitMid + "]"
				fanteria.ImageKey = name + ".jpg"
				fanteria.SelectedImageKey = name + ".jpg"
				
				' The parent node was just added, so q is looked up again. Before this it was -1.
				p = Superstiti.Nodes.IndexOfKey(sort)
				q = Superstiti.Nodes(p).Nodes.IndexOfKey(restanti(k).parent.mid)
				Superstiti.Nodes(p).Nodes(q).Nodes.Add(fanteria)
				Superstiti.Nodes(p).Nodes(q).Nodes(unitMid).Checked = True
			End If
			Superstiti.Nodes(Superstiti.Nodes.IndexOfKey(sort)).Text = Superstiti.Nodes(Superstiti.Nodes.IndexOfKey(sort)).GetNodeCount(False).ToString + " " + sort
				
		End If
	Next
	
	' Shown only after every survivor's fuelbag has been added.
	fuel_rest.Text = CStr(_mission.fuelreserve)
	For k = _mission.superst + 1 To restanti.Count - 1
		
		' Only player 0's remaining entities are offered as reinforcements.
		If restanti.Item(k).player.index = 0 Then
		
		cat = restanti.Item(k).category
		unitMid = restanti.Item(k).mid
		name = restanti.Item(k).type
		Select Case cat
			Case Entity.CATEGORY_ARTILLERY
				sort = "Artillery"
			
			Case Entity.CATEGORY_MOTORIZED
				sort = "Motorized"
				
			Case Entity.CATEGORY_MECHANIZED
				sort = "Mechanized"
				
			Case Entity.CATEGORY_TANK_UNITS_HEAVY, Entity.CATEGORY_TANK_UNITS_LIGHT, Entity.CATEGORY_TANK_UNITS_MEDIUM
				sort = "Armored"
				
			Case Entity.CATEGORY_INFANTRY_BATTALION
				sort = "Infantry"
				name = Replace(restanti(k).type, "/", "_")
				name = Mid(name, 8)
				
			Case Entity.CATEGORY_INFANTRY_SQUAD
				sort = "Infantry"
				
			Case Entity.CATEGORY_TRUCK_TRANSPORT
				sort = "Truck"
				
			Case Entity.CATEGORY_AIR_FORCE
				sort = "Air Force"
		End Select
		If restanti(k).parent Is Nothing Or cat = Entity.CATEGORY_TRUCK_TRANSPORT Then
			
			'truck in panzerschreck := category 0
			
			'il mezzo e' la piattaforma, va creatO come categoria
			If Rinforzi.Nodes.ContainsKey(sort) Then
				If restanti(k).parent Is Nothing Or cat = Entity.CATEGORY_TRUCK_TRANSPORT Then
					'siamo arrivati al mezzo
					
					Rinforzi.Nodes(Rinforzi.Nodes.IndexOfKey(sort)).Nodes.Add(unitMid, name + "[" + unitMid + "-" + restanti(k).cost.ToString + "]", name + ".jpg", name + ".jpg")
					Rinforzi.Nodes(Rinforzi.Nodes.IndexOfKey(sort)).Text = Rinforzi.Nodes(Rinforzi.Nodes.IndexOfKey(sort)).GetNodeCount(False).ToString + " " + sort
					Rinforzi.Nodes(Rinforzi.Nodes.IndexOfKey(sort)).Nodes(unitMid).Checked = False
				Else
					'prima bisogna distinguere i truffoli dalle truffolesse
					'la truffolessa mancherebbe, e qui mi interessa salvare quel 
					'parent della truffolessa
					Dim i As Integer = Rinforzi.Nodes.IndexOfKey(sort)
					Dim mp As Integer = Rinforzi.Nodes(i).Nodes.IndexOfKey(restanti(k).parent.mid)
					If Rinforzi.Nodes(i).Nodes.ContainsKey(restanti(k).parent.mid) Then
						Dim aParent As New TreeNode(unitMid)
						
						aParent.Name = unitMid
						aParent.Text = name + "[" + unitMid + "-" + restanti(k).cost.ToString + "]"
						aParent.ImageKey = name + ".jpg"
						aParent.SelectedImageKey = name + ".jpg"
						
						Rinforzi.Nodes(i).Nodes(mp).Nodes.Add(aParent)
						'fa del bel numero
						Rinforzi.Nodes(i).Nodes(mp).Nodes(unitMid).Checked = False
					Else
						MessageBox.Show("Err=3 Inform to support@mail.example")
                    End If
				End If
			Else
				' Creates the category and its first reinforcement in one chain, both left
				' unticked.
				Rinforzi.Nodes.Add(sort, sort, sort + ".jpg", sort + ".jpg").Nodes.Add(unitMid, name + "[" + unitMid + "-" + restanti(k).cost.ToString + "]", name + ".jpg", name + ".jpg")
				Rinforzi.Nodes(Rinforzi.Nodes.IndexOfKey(sort)).Text = Rinforzi.Nodes(Rinforzi.Nodes.IndexOfKey(sort)).GetNodeCount(False).ToString + " " + sort
				Rinforzi.Nodes(sort).Checked = False
				Rinforzi.Nodes(sort).Nodes(unitMid).Checked = False
					
			End If
		Else
			Select Case restanti(k).parent.category
					Case Entity.CATEGORY_ARTILLERY
						sort = "Artillery"
					Case Entity.CATEGORY_MOTORIZED
						sort = "Motorized"
					Case Entity.CATEGORY_MECHANIZED
						sort = "Mechanized"
					Case Entity.CATEGORY_TANK_UNITS_HEAVY, Entity.CATEGORY_TANK_UNITS_LIGHT, Entity.CATEGORY_TANK_UNITS_MEDIUM
						sort = "Armored"
					Case Entity.CATEGORY_INFANTRY_BATTALION, Entity.CATEGORY_INFANTRY_SQUAD
						sort = "Infantry"
					Case Entity.CATEGORY_TRUCK_TRANSPORT
						sort = "Truck"
					Case Entity.CATEGORY_AIR_FORCE
						sort = "Air Force"
			End Select
			p = Rinforzi.Nodes.IndexOfKey(sort)
			' A child is listed only if its parent's node already exists, i.e. the parent came
			' earlier in the list. AndAlso keeps Nodes(p) from being read when the category is
			' missing.
			If p > -1 AndAlso Rinforzi.Nodes(p).Nodes.ContainsKey(restanti(k).parent.mid) Then
				q = Rinforzi.Nodes(p).Nodes.IndexOfKey(restanti(k).parent.mid)
				Dim fanteria As New TreeNode(unitMid)
				' Unlike survivor crew, reinforcement children show their cost.
				fanteria.Text = name + " [" + unitMid + "-" + restanti(k).cost.ToString + "]"
				fanteria.Name = unitMid
				fanteria.ImageKey = name + ".jpg"
				fanteria.SelectedImageKey = name + ".jpg"
				
				Rinforzi.Nodes(p).Nodes(q).Nodes.Add(fanteria)
				Rinforzi.Nodes(p).Nodes(q).Nodes(unitMid).Checked = False
			Else
				MessageBox.Show("Err=4 Inform to support@mail.example")
			End If
		End If
		
		End If
		
	Next
End Sub

Sub ReinforcementsResize(ByVal sender As Object, ByVal e As System.EventArgs)
	
	' Both trees are kept 70 pixels shorter than the form; their widths are left unchanged.
	Superstiti.Height = Size.Height - 70
	Rinforzi.Height = Size.Height - 70
	
End Sub

''' <summary>
''' The checkbox state is read late-bound from sender and expands or collapses the whole survivors
''' tree.
''' </summary>
Sub EspandiCheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
	If sender.checked Then
		Superstiti.ExpandAll()
	Else
		Superstiti.CollapseAll()
	End If
	
End Sub

''' <summary>
''' Works the same way as EspandiCheckStateChanged, but for the reinforcements tree.
''' </summary>
Sub Espandi2CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
	If sender.checked Then
		Rinforzi.ExpandAll()
	Else
		Rinforzi.CollapseAll()
	End If
	
End Sub

''' <summary>
''' Category nodes (level 0) are ignored. For a unit node, the node's Name is its MID, so MID - 1
''' finds the entity in restanti.
''' </summary>
Sub SuperstitiNodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
	If e.Node.Level > 0 Then
	Dim words As String()
	Dim equipaggiamento As String()
	Dim trennen As Char()
	Dim reader As IO.TextReader
    Dim zeile As String
	
	Dim itemtext As String
	Dim segment As String
	Dim j As Integer
	Dim vedi As String
    equip.Items.Clear()
	' Each inventory line is split on braces, and the first segment containing "item" gives one
	' entry. The words after the first are kept with quotes removed, so item "MG" 2 becomes "MG
	' 2".
	If Not (restanti(e.Node.Name - 1).inventory Is Nothing) Then
		'il segmento e' una piattaforma cingolata
		reader = New IO.StringReader(restanti(e.Node.Name - 1).inventory)
		zeile = reader.ReadLine()
		
		trennen = {"{"c, "}"c}
        equip.Items.Clear()
		While zeile IsNot Nothing
			equipaggiamento = zeile.Split(trennen)
			
			itemtext = ""
			For Each segment In equipaggiamento
				
					If segment.Contains("item") Then
						
						words = segment.Split(" ")
						For j = 1 To words.Length - 1
							itemtext += words(j).Replace("""", "") + " "
						Next
                        equip.Items.Add(itemtext.Trim, False)
                        Exit For
                    End If
				
			Next
			zeile = reader.ReadLine()
			
		End While
		
		reader.Close()
	End If
	
	' A fuelbag of 0 or more adds a "Fuel n" line; a negative value adds nothing.
	If restanti(e.Node.Name - 1).fuelbag > -1 Then
		vedi = "Fuel " + restanti(e.Node.Name - 1).fuelbag.ToString
		equip.Items.Add(vedi, False)
	End If
	
	End If
	
End Sub

Sub RinforziNodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
	
End Sub

''' <summary>
''' Parses inventory the same way as the survivors double-click, but entries are added ticked and no
''' fuel line is shown. A unit without inventory just clears the list.
''' </summary>
Sub PlotoneNodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
	Dim words As String()
	Dim equipaggiamento As String()
	Dim trennen As Char()
	Dim reader As IO.TextReader
    Dim zeile As String
	
	Dim itemtext As String
	Dim segment As String
	Dim j As Integer
	
	If Not (restanti(e.Node.Name - 1).inventory Is Nothing) Then
		reader = New IO.StringReader(restanti(e.Node.Name - 1).inventory)
		zeile = reader.ReadLine()
		
		trennen = {"{"c, "}"c}
        equip.Items.Clear()
		While zeile IsNot Nothing
			equipaggiamento = zeile.Split(trennen)
			
			itemtext = ""
			For Each segment In equipaggiamento
				
					If segment.Contains("item") Then
						
						words = segment.Split(" ")
						For j = 1 To words.Length - 1
							itemtext += words(j).Replace("""", "") + " "
						Next
                        equip.Items.Add(itemtext.Trim, True)
                        Exit For
                    End If
				
			Next
			zeile = reader.ReadLine()
			
		End While
		
		reader.Close()
	Else
		equip.Items.Clear()
	End If
End Sub

''' <summary>
''' Lists the selected squad's members, keyed by MID, with the same seven-character trim used for
''' battalion types. It then shows the vehicle that is the first member's parent and, for artillery,
''' a towed piece.
''' </summary>
Sub SquadsSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
	plotone.Nodes.Clear()
	equip.Items.Clear()
	Dim [type] As String = ""
	Dim unitMid As String = ""
	Dim k As Integer
	Dim j As Integer
	For k = 0 To squadre(squads.SelectedIndex)._members.count - 1
		[type] = Mid(Replace(squadre(squads.SelectedIndex)._members.item(k).type, "/", "_"), 8)
		unitMid = squadre(squads.SelectedIndex)._members.item(k).mid
		
		plotone.Nodes.Add(unitMid, [type] + " [" + unitMid + "]", [type] + ".jpg", [type] + ".jpg")
	Next
	
	' Only the first member's parent is checked, so it is taken as the whole squad's vehicle.
	If squadre(squads.SelectedIndex)._members.item(0).parent IsNot Nothing Then
	
		[type] = squadre(squads.SelectedIndex)._members.item(0).parent.type + ".jpg"
		unitMid = squadre(squads.SelectedIndex)._members.item(0).parent.mid
		nome_mezzo_sq.Text = squadre(squads.SelectedIndex)._members.item(0).parent.type + " [" + unitMid + "]"
		' The icon path is the fowfolder, then MODS, then the main form's title, then icon, then
		' "type.jpg". Image.FromFile throws if that file does not exist.
		mezzo.Image = System.Drawing.Image.FromFile(IO.Path.Combine(MainForm._fowfolder, "MODS", MainForm.Text, "icon", [type]))
		If squadre(squads.SelectedIndex)._members.item(0).parent.category = Entity.CATEGORY_ARTILLERY Then
			
			' The towed piece is the first non-human entity whose parent is the vehicle. If none
			' matches, nome_traino and traino keep their previous contents.
			For j = 0 To restanti.Count - 1
				If restanti(j).parent IsNot Nothing Then
					If restanti(j).human = False And restanti(j).parent.mid = unitMid Then
						[type] = restanti(j).type + ".jpg"
						unitMid = restanti(j).mid
						nome_traino.Text = restanti(j).type + " [" + unitMid + "]"
						traino.Image = System.Drawing.Image.FromFile(IO.Path.Combine(MainForm._fowfolder, "MODS", MainForm.Text, "icon", [type]))
						
						Exit For
					End If
				End If
			Next
		Else
			nome_traino.Text = ""
			traino.Image = Nothing
		End If
	Else
		nome_mezzo_sq.Text = ""
		mezzo.Image = Nothing
		nome_traino.Text = ""
		traino.Image = Nothing
	End If
	
End Sub

Sub SuperstitiAfterCheck(sender As Object, e As System.Windows.Forms.TreeViewEventArgs)

' Only user clicks are charged or refunded. Programmatic changes, such as the child cascade below,
' arrive with Action Unknown and are skipped; Mono gives a change to the clicked node itself the
' click's action, so a refused node is unticked with the handler detached.
If e.Action <> TreeViewAction.Unknown Then

	If e.Node.GetNodeCount(True) > 0 OrElse restanti.Item(e.Node.Name - 1).cost > 0 Then
		' Only level-1 nodes that have children or a cost move production. Category nodes,
		' crew and free infantry change no totals.
		If e.Node.Level = 1 Then

			Dim k As Integer
			If e.Node.Checked Then
                ' Keeping a survivor costs half its cost, and the reserve must stay above zero.
                ' With a reserve of 15 and a cost of 30, 15 - 15 = 0, so the tick is refused.
                ' Since survivors start ticked with no charge, unticking one credits half its
                ' cost.
                If (_mission.productionreserve - (restanti.Item(e.Node.Name - 1).cost / 2)) > 0 Then
                    _mission.productionreserve -= (restanti.Item(e.Node.Name - 1).cost / 2)
                Else
                    MessageBox.Show("Insufficient Funds!")
                    RemoveHandler Superstiti.AfterCheck, AddressOf SuperstitiAfterCheck
                    e.Node.Checked = False
                    AddHandler Superstiti.AfterCheck, AddressOf SuperstitiAfterCheck
                    Exit Sub
                End If
            Else
                _mission.productionreserve += (restanti.Item(e.Node.Name - 1).cost / 2)
            End If
			' Children follow the parent's new state. These are programmatic changes, so they are
			' not charged again.
			Dim children As TreeNodeCollection = e.Node.Nodes
			For k = 0 To children.Count - 1
                children(k).Checked = e.Node.Checked
			Next
		End If
		production.Text = _mission.productionreserve.ToString
	End If
End If
End Sub

''' <summary>
''' Same rules as SuperstitiAfterCheck, but at full cost: with a reserve of 100, a unit costing 100
''' is refused because 100 - 100 is not above zero.
''' </summary>
Sub RinforziAfterCheck(sender As Object, e As System.Windows.Forms.TreeViewEventArgs)
	If e.Action <> TreeViewAction.Unknown Then

    If e.Node.GetNodeCount(True) > 0 OrElse restanti.Item(e.Node.Name - 1).cost > 0 Then
        If e.Node.Level = 1 Then

            Dim k As Integer
			
            If e.Node.Checked Then
                If _mission.productionreserve - restanti.Item(e.Node.Name - 1).cost > 0 Then
                    _mission.productionreserve -= restanti.Item(e.Node.Name - 1).cost
                Else
                    MessageBox.Show("Insufficient Funds!")
                    RemoveHandler Rinforzi.AfterCheck, AddressOf RinforziAfterCheck
                    e.Node.Checked = False
                    AddHandler Rinforzi.AfterCheck, AddressOf RinforziAfterCheck
                    Exit Sub
                End If
            Else
                _mission.productionreserve += restanti.Item(e.Node.Name - 1).cost
            End If
            Dim children As TreeNodeCollection = e.Node.Nodes
            For k = 0 To children.Count - 1
                children(k).Checked = e.Node.Checked
            Next
        End If
        production.Text = _mission.productionreserve.ToString
    End If
	End If
End Sub

''' <summary>
''' Removes from the entity manager every entity whose node is unticked, first in Superstiti, then
''' in Rinforzi.
''' </summary>
Sub ReinforcementsFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
	
	Dim k As Integer
	Dim nodo() As TreeNode
	Dim nomeid As Integer
	Dim m As Integer
	Dim total As Integer = restanti.Count
	For k = 0 To _mission.superst
        ' A node's key is its entity's MID, and entity k has MID k + 1. Only the first match is used.
        nodo = Superstiti.Nodes.Find(k + 1, True)
		If (nodo.Length > 0) Then
			If nodo(0).Checked = False Then
				' The entity is found by MID rather than by position, because each removal shifts
				' the indices of later entries.
				nomeid = (nodo(0).Name)
				
				For m = 0 To _mission._entitymanager._entities.Count - 1
					If _mission._entitymanager._entities.Item(m).MID = nomeid Then
						_mission._entitymanager._entities.RemoveAt(m)
						Exit For
					End If
				Next
				
			End If
		End If
	Next
	' The upper bound is the count taken before the first loop removed entities from the shared list.
	For k = _mission.superst + 1 To total - 1
		
        ' Other players' entities have no node, so Find returns nothing and they stay in the list.
        nodo = Rinforzi.Nodes.Find(k + 1, True)
		If (nodo.Length > 0) Then
			If nodo(0).Checked = False Then
				nomeid = nodo(0).Name
				For m = 0 To _mission._entitymanager._entities.Count - 1
					If _mission._entitymanager._entities(m).MID = nomeid Then
						_mission._entitymanager._entities.RemoveAt(m)
						Exit For
					End If
				Next
			End If
		End If
	Next k
	
End Sub

End Class
