Partial Class reinforcements
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private production As System.Windows.Forms.Label
    Private label7 As System.Windows.Forms.Label
    Private label8 As System.Windows.Forms.Label
    Private fuel_rest As System.Windows.Forms.Label
    Private tactical_group As System.Windows.Forms.ListBox
    Private label6 As System.Windows.Forms.Label
    Private nome_traino As System.Windows.Forms.Label
    Private traino As System.Windows.Forms.PictureBox
    Private label5 As System.Windows.Forms.Label
    Private obbiettivi As System.Windows.Forms.ListBox
    Private nome_mezzo_sq As System.Windows.Forms.Label
    Private mezzo As System.Windows.Forms.PictureBox
    Private plotone As System.Windows.Forms.TreeView
    Private label4 As System.Windows.Forms.Label
    Private squads As System.Windows.Forms.ListBox
    Private label3 As System.Windows.Forms.Label
    Private espandi2 As System.Windows.Forms.CheckBox
    Private label2 As System.Windows.Forms.Label
    Private Superstiti As System.Windows.Forms.TreeView
    Private equip As System.Windows.Forms.CheckedListBox
    Private espandi As System.Windows.Forms.CheckBox
    Private label1 As System.Windows.Forms.Label
    Private iconList As System.Windows.Forms.ImageList
    Private Rinforzi As System.Windows.Forms.TreeView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(reinforcements))
        Me.Superstiti = New System.Windows.Forms.TreeView
        Me.iconList = New System.Windows.Forms.ImageList(Me.components)
        Me.label1 = New System.Windows.Forms.Label
        Me.espandi = New System.Windows.Forms.CheckBox
        Me.equip = New System.Windows.Forms.CheckedListBox
        Me.Rinforzi = New System.Windows.Forms.TreeView
        Me.label2 = New System.Windows.Forms.Label
        Me.espandi2 = New System.Windows.Forms.CheckBox
        Me.label3 = New System.Windows.Forms.Label
        Me.squads = New System.Windows.Forms.ListBox
        Me.label4 = New System.Windows.Forms.Label
        Me.mezzo = New System.Windows.Forms.PictureBox
        Me.nome_mezzo_sq = New System.Windows.Forms.Label
        Me.obbiettivi = New System.Windows.Forms.ListBox
        Me.label5 = New System.Windows.Forms.Label
        Me.traino = New System.Windows.Forms.PictureBox
        Me.nome_traino = New System.Windows.Forms.Label
        Me.label6 = New System.Windows.Forms.Label
        Me.tactical_group = New System.Windows.Forms.ListBox
        Me.plotone = New System.Windows.Forms.TreeView
        Me.fuel_rest = New System.Windows.Forms.Label
        Me.label8 = New System.Windows.Forms.Label
        Me.label7 = New System.Windows.Forms.Label
        Me.production = New System.Windows.Forms.Label
        CType(Me.mezzo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.traino, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Superstiti
        '
        Me.Superstiti.CheckBoxes = True
        Me.Superstiti.ImageIndex = 0
        Me.Superstiti.ImageList = Me.iconList
        Me.Superstiti.Indent = 55
        Me.Superstiti.ItemHeight = 30
        Me.Superstiti.Location = New System.Drawing.Point(12, 25)
        Me.Superstiti.Name = "Superstiti"
        Me.Superstiti.SelectedImageIndex = 0
        Me.Superstiti.ShowNodeToolTips = True
        Me.Superstiti.ShowPlusMinus = False
        Me.Superstiti.ShowRootLines = False
        Me.Superstiti.Size = New System.Drawing.Size(294, 454)
        Me.Superstiti.TabIndex = 0
        AddHandler Me.Superstiti.NodeMouseDoubleClick, AddressOf Me.SuperstitiNodeMouseDoubleClick
        AddHandler Me.Superstiti.AfterCheck, AddressOf Me.SuperstitiAfterCheck
        '
        'iconList
        '
        Me.iconList.ImageStream = CType(resources.GetObject("iconList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iconList.TransparentColor = System.Drawing.Color.Transparent
        Me.iconList.Images.SetKeyName(0, "zis5.jpg")
        Me.iconList.Images.SetKeyName(1, "155gpf.jpg")
        Me.iconList.Images.SetKeyName(2, "air force.jpg")
        Me.iconList.Images.SetKeyName(3, "armored.jpg")
        Me.iconList.Images.SetKeyName(4, "artillery.jpg")
        Me.iconList.Images.SetKeyName(5, "ba11.jpg")
        Me.iconList.Images.SetKeyName(6, "ba64.jpg")
        Me.iconList.Images.SetKeyName(7, "bf109g.jpg")
        Me.iconList.Images.SetKeyName(8, "bishop.jpg")
        Me.iconList.Images.SetKeyName(9, "bl6.jpg")
        Me.iconList.Images.SetKeyName(10, "blitz3_6.jpg")
        Me.iconList.Images.SetKeyName(11, "blitz3_6_t.jpg")
        Me.iconList.Images.SetKeyName(12, "bm13.jpg")
        Me.iconList.Images.SetKeyName(13, "bm37.jpg")
        Me.iconList.Images.SetKeyName(14, "browning_stan.jpg")
        Me.iconList.Images.SetKeyName(15, "bt7a.jpg")
        Me.iconList.Images.SetKeyName(16, "crusaderaa2.jpg")
        Me.iconList.Images.SetKeyName(17, "d1.jpg")
        Me.iconList.Images.SetKeyName(18, "degtyarev_stan.jpg")
        Me.iconList.Images.SetKeyName(19, "dodge.jpg")
        Me.iconList.Images.SetKeyName(20, "eng_atr.jpg")
        Me.iconList.Images.SetKeyName(21, "eng_atr_w.jpg")
        Me.iconList.Images.SetKeyName(22, "eng_bazoker.jpg")
        Me.iconList.Images.SetKeyName(23, "eng_bazoker_w.jpg")
        Me.iconList.Images.SetKeyName(24, "eng_bazuker.jpg")
        Me.iconList.Images.SetKeyName(25, "eng_bazuker_w.jpg")
        Me.iconList.Images.SetKeyName(26, "eng_flamer.jpg")
        Me.iconList.Images.SetKeyName(27, "eng_infantry.smg.jpg")
        Me.iconList.Images.SetKeyName(28, "eng_mgun.jpg")
        Me.iconList.Images.SetKeyName(29, "eng_mgun_w.jpg")
        Me.iconList.Images.SetKeyName(30, "eng_oficer.jpg")
        Me.iconList.Images.SetKeyName(31, "eng_oficer_w.jpg")
        Me.iconList.Images.SetKeyName(32, "eng_rifle.jpg")
        Me.iconList.Images.SetKeyName(33, "eng_rifle_w.jpg")
        Me.iconList.Images.SetKeyName(34, "eng_smg.jpg")
        Me.iconList.Images.SetKeyName(35, "eng_smg_spez.jpg")
        Me.iconList.Images.SetKeyName(36, "eng_smg_spez_w.jpg")
        Me.iconList.Images.SetKeyName(37, "eng_smg_w.jpg")
        Me.iconList.Images.SetKeyName(38, "eng_sniper.jpg")
        Me.iconList.Images.SetKeyName(39, "eng_sniper_w.jpg")
        Me.iconList.Images.SetKeyName(40, "eng_tankman.jpg")
        Me.iconList.Images.SetKeyName(41, "flak38_wheeled.jpg")
        Me.iconList.Images.SetKeyName(42, "gaz67.jpg")
        Me.iconList.Images.SetKeyName(43, "gaz67b.jpg")
        Me.iconList.Images.SetKeyName(44, "ger_atr.jpg")
        Me.iconList.Images.SetKeyName(45, "ger_atr_w.jpg")
        Me.iconList.Images.SetKeyName(46, "ger_bazoker.jpg")
        Me.iconList.Images.SetKeyName(47, "ger_bazoker_w.jpg")
        Me.iconList.Images.SetKeyName(48, "ger_bazuker.jpg")
        Me.iconList.Images.SetKeyName(49, "ger_bazuker_w.jpg")
        Me.iconList.Images.SetKeyName(50, "ger_elite_ss.jpg")
        Me.iconList.Images.SetKeyName(51, "ger_flamer.jpg")
        Me.iconList.Images.SetKeyName(52, "ger_mgun.jpg")
        Me.iconList.Images.SetKeyName(53, "ger_mgun_w.jpg")
        Me.iconList.Images.SetKeyName(54, "ger_oficer.jpg")
        Me.iconList.Images.SetKeyName(55, "ger_oficer_w.jpg")
        Me.iconList.Images.SetKeyName(56, "ger_rifle.jpg")
        Me.iconList.Images.SetKeyName(57, "ger_rifle_w.jpg")
        Me.iconList.Images.SetKeyName(58, "ger_rifleman.jpg")
        Me.iconList.Images.SetKeyName(59, "ger_smg.jpg")
        Me.iconList.Images.SetKeyName(60, "ger_smg_w.jpg")
        Me.iconList.Images.SetKeyName(61, "ger_sniper.jpg")
        Me.iconList.Images.SetKeyName(62, "ger_sniper_w.jpg")
        Me.iconList.Images.SetKeyName(63, "ger_ss.jpg")
        Me.iconList.Images.SetKeyName(64, "ger_tank_com.jpg")
        Me.iconList.Images.SetKeyName(65, "ger_tank_crew.jpg")
        Me.iconList.Images.SetKeyName(66, "gmc.jpg")
        Me.iconList.Images.SetKeyName(67, "gmc_cckw.jpg")
        Me.iconList.Images.SetKeyName(68, "hd.jpg")
        Me.iconList.Images.SetKeyName(69, "hetzer.jpg")
        Me.iconList.Images.SetKeyName(70, "hummel.jpg")
        Me.iconList.Images.SetKeyName(71, "il-2.jpg")
        Me.iconList.Images.SetKeyName(72, "infantry.jpg")
        Me.iconList.Images.SetKeyName(73, "is2.jpg")
        Me.iconList.Images.SetKeyName(74, "isu152.jpg")
        Me.iconList.Images.SetKeyName(75, "jagdpanther.jpg")
        Me.iconList.Images.SetKeyName(76, "jagdtiger.jpg")
        Me.iconList.Images.SetKeyName(77, "ju-87.jpg")
        Me.iconList.Images.SetKeyName(78, "kpvt.jpg")
        Me.iconList.Images.SetKeyName(79, "kubel.jpg")
        Me.iconList.Images.SetKeyName(80, "kv1.jpg")
        Me.iconList.Images.SetKeyName(81, "kv85.jpg")
        Me.iconList.Images.SetKeyName(82, "lvt4.jpg")
        Me.iconList.Images.SetKeyName(83, "m1mortar.jpg")
        Me.iconList.Images.SetKeyName(84, "m2.jpg")
        Me.iconList.Images.SetKeyName(85, "m3.jpg")
        Me.iconList.Images.SetKeyName(86, "m4a2.jpg")
        Me.iconList.Images.SetKeyName(87, "m4a3c.jpg")
        Me.iconList.Images.SetKeyName(88, "m4a3dd.jpg")
        Me.iconList.Images.SetKeyName(89, "m4a3vc.jpg")
        Me.iconList.Images.SetKeyName(90, "m5.jpg")
        Me.iconList.Images.SetKeyName(91, "m7.jpg")
        Me.iconList.Images.SetKeyName(92, "m8.jpg")
        Me.iconList.Images.SetKeyName(93, "m8_howitzer.jpg")
        Me.iconList.Images.SetKeyName(94, "m8grayhound.jpg")
        Me.iconList.Images.SetKeyName(95, "m16.jpg")
        Me.iconList.Images.SetKeyName(96, "m20.jpg")
        Me.iconList.Images.SetKeyName(97, "m26.jpg")
        Me.iconList.Images.SetKeyName(98, "m36.jpg")
        Me.iconList.Images.SetKeyName(99, "m37.jpg")
        Me.iconList.Images.SetKeyName(100, "m72.jpg")
        Me.iconList.Images.SetKeyName(101, "m114.jpg")
        Me.iconList.Images.SetKeyName(102, "maxson.jpg")
        Me.iconList.Images.SetKeyName(103, "mechanized.jpg")
        Me.iconList.Images.SetKeyName(104, "mg34_stan.jpg")
        Me.iconList.Images.SetKeyName(105, "mk4.jpg")
        Me.iconList.Images.SetKeyName(106, "mk7.jpg")
        Me.iconList.Images.SetKeyName(107, "mk8.jpg")
        Me.iconList.Images.SetKeyName(108, "motorized.jpg")
        Me.iconList.Images.SetKeyName(109, "nebelwerfer42.jpg")
        Me.iconList.Images.SetKeyName(110, "oerlikon.jpg")
        Me.iconList.Images.SetKeyName(111, "p-51mustang.jpg")
        Me.iconList.Images.SetKeyName(112, "pak37-t_00.jpg")
        Me.iconList.Images.SetKeyName(113, "pak40.jpg")
        Me.iconList.Images.SetKeyName(114, "pak41-le.jpg")
        Me.iconList.Images.SetKeyName(115, "pdr25.jpg")
        Me.iconList.Images.SetKeyName(116, "pz1.jpg")
        Me.iconList.Images.SetKeyName(117, "pz1b.jpg")
        Me.iconList.Images.SetKeyName(118, "pz2l.jpg")
        Me.iconList.Images.SetKeyName(119, "pz3.jpg")
        Me.iconList.Images.SetKeyName(120, "pz4g.jpg")
        Me.iconList.Images.SetKeyName(121, "pz5g.jpg")
        Me.iconList.Images.SetKeyName(122, "pz6b.jpg")
        Me.iconList.Images.SetKeyName(123, "pz6e.jpg")
        Me.iconList.Images.SetKeyName(124, "r12.jpg")
        Me.iconList.Images.SetKeyName(125, "rus_bazoker.jpg")
        Me.iconList.Images.SetKeyName(126, "rus_bazuker.jpg")
        Me.iconList.Images.SetKeyName(127, "rus_flamer.jpg")
        Me.iconList.Images.SetKeyName(128, "rus_mgun.jpg")
        Me.iconList.Images.SetKeyName(129, "rus_mgun_w.jpg")
        Me.iconList.Images.SetKeyName(130, "rus_oficer.jpg")
        Me.iconList.Images.SetKeyName(131, "rus_oficer_w.jpg")
        Me.iconList.Images.SetKeyName(132, "rus_rifle.jpg")
        Me.iconList.Images.SetKeyName(133, "rus_rifle_w.jpg")
        Me.iconList.Images.SetKeyName(134, "rus_sailor1.jpg")
        Me.iconList.Images.SetKeyName(135, "rus_sailor.jpg")
        Me.iconList.Images.SetKeyName(136, "rus_scout.jpg")
        Me.iconList.Images.SetKeyName(137, "rus_smg.jpg")
        Me.iconList.Images.SetKeyName(138, "rus_smg_w.jpg")
        Me.iconList.Images.SetKeyName(139, "rus_sniper.jpg")
        Me.iconList.Images.SetKeyName(140, "rus_sniper_w.jpg")
        Me.iconList.Images.SetKeyName(141, "rus_specnaz.jpg")
        Me.iconList.Images.SetKeyName(142, "rus_tank_com.jpg")
        Me.iconList.Images.SetKeyName(143, "rus_tankman.jpg")
        Me.iconList.Images.SetKeyName(144, "sdkfz4.jpg")
        Me.iconList.Images.SetKeyName(145, "sdkfz7_1.jpg")
        Me.iconList.Images.SetKeyName(146, "sdkfz222.jpg")
        Me.iconList.Images.SetKeyName(147, "sdkfz223.jpg")
        Me.iconList.Images.SetKeyName(148, "sdkfz234.jpg")
        Me.iconList.Images.SetKeyName(149, "sdkfz251.jpg")
        Me.iconList.Images.SetKeyName(150, "sdkfz251_1.jpg")
        Me.iconList.Images.SetKeyName(151, "sdkfz251_10.jpg")
        Me.iconList.Images.SetKeyName(152, "sdkfz251_10c.jpg")
        Me.iconList.Images.SetKeyName(153, "sfh18.jpg")
        Me.iconList.Images.SetKeyName(154, "sgrw42.jpg")
        Me.iconList.Images.SetKeyName(155, "stug4g.jpg")
        Me.iconList.Images.SetKeyName(156, "su76.jpg")
        Me.iconList.Images.SetKeyName(157, "su85.jpg")
        Me.iconList.Images.SetKeyName(158, "t34_0.jpg")
        Me.iconList.Images.SetKeyName(159, "t34_1.jpg")
        Me.iconList.Images.SetKeyName(160, "t34_2.jpg")
        Me.iconList.Images.SetKeyName(161, "t34_3.jpg")
        Me.iconList.Images.SetKeyName(162, "t70.jpg")
        Me.iconList.Images.SetKeyName(163, "tortez.jpg")
        Me.iconList.Images.SetKeyName(164, "truck.jpg")
        Me.iconList.Images.SetKeyName(165, "usa_atr.jpg")
        Me.iconList.Images.SetKeyName(166, "usa_atr_w.jpg")
        Me.iconList.Images.SetKeyName(167, "usa_bazoker.jpg")
        Me.iconList.Images.SetKeyName(168, "usa_bazoker_w.jpg")
        Me.iconList.Images.SetKeyName(169, "usa_bazuker.jpg")
        Me.iconList.Images.SetKeyName(170, "usa_bazuker_w.jpg")
        Me.iconList.Images.SetKeyName(171, "usa_flamer.jpg")
        Me.iconList.Images.SetKeyName(172, "usa_mgun.jpg")
        Me.iconList.Images.SetKeyName(173, "usa_mgun_w.jpg")
        Me.iconList.Images.SetKeyName(174, "usa_oficer.jpg")
        Me.iconList.Images.SetKeyName(175, "usa_oficer_w.jpg")
        Me.iconList.Images.SetKeyName(176, "usa_ranger_w.jpg")
        Me.iconList.Images.SetKeyName(177, "usa_rifle.jpg")
        Me.iconList.Images.SetKeyName(178, "usa_rifle_w.jpg")
        Me.iconList.Images.SetKeyName(179, "usa_smg.jpg")
        Me.iconList.Images.SetKeyName(180, "usa_sniper.jpg")
        Me.iconList.Images.SetKeyName(181, "usa_tankman.jpg")
        Me.iconList.Images.SetKeyName(182, "welberwind.jpg")
        Me.iconList.Images.SetKeyName(183, "willysat.jpg")
        Me.iconList.Images.SetKeyName(184, "willysmb.jpg")
        Me.iconList.Images.SetKeyName(185, "zis3.jpg")
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(12, 7)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(60, 13)
        Me.label1.TabIndex = 1
        Me.label1.Text = "Survivors"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'espandi
        '
        Me.espandi.Location = New System.Drawing.Point(78, 7)
        Me.espandi.Name = "espandi"
        Me.espandi.Size = New System.Drawing.Size(64, 15)
        Me.espandi.TabIndex = 2
        Me.espandi.Text = "View all"
        Me.espandi.UseVisualStyleBackColor = True
        AddHandler Me.espandi.CheckStateChanged, AddressOf Me.EspandiCheckStateChanged
        '
        'equip
        '
        Me.equip.FormattingEnabled = True
        Me.equip.Location = New System.Drawing.Point(312, 40)
        Me.equip.Name = "equip"
        Me.equip.Size = New System.Drawing.Size(185, 184)
        Me.equip.TabIndex = 3
        '
        'Rinforzi
        '
        Me.Rinforzi.CheckBoxes = True
        Me.Rinforzi.ImageIndex = 0
        Me.Rinforzi.ImageList = Me.iconList
        Me.Rinforzi.Indent = 55
        Me.Rinforzi.ItemHeight = 30
        Me.Rinforzi.Location = New System.Drawing.Point(711, 25)
        Me.Rinforzi.Name = "Rinforzi"
        Me.Rinforzi.SelectedImageIndex = 0
        Me.Rinforzi.ShowNodeToolTips = True
        Me.Rinforzi.ShowPlusMinus = False
        Me.Rinforzi.ShowRootLines = False
        Me.Rinforzi.Size = New System.Drawing.Size(293, 454)
        Me.Rinforzi.TabIndex = 0
        AddHandler Me.Rinforzi.NodeMouseDoubleClick, AddressOf Me.RinforziNodeMouseDoubleClick
        AddHandler Me.Rinforzi.AfterCheck, AddressOf Me.RinforziAfterCheck
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label2.Location = New System.Drawing.Point(711, 7)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(95, 13)
        Me.label2.TabIndex = 1
        Me.label2.Text = "Reinforcements"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'espandi2
        '
        Me.espandi2.Location = New System.Drawing.Point(812, 5)
        Me.espandi2.Name = "espandi2"
        Me.espandi2.Size = New System.Drawing.Size(64, 15)
        Me.espandi2.TabIndex = 2
        Me.espandi2.Text = "View all"
        Me.espandi2.UseVisualStyleBackColor = True
        AddHandler Me.espandi2.CheckStateChanged, AddressOf Me.Espandi2CheckStateChanged
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.Location = New System.Drawing.Point(312, 24)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(66, 13)
        Me.label3.TabIndex = 1
        Me.label3.Text = "Equipment"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'squads
        '
        Me.squads.FormattingEnabled = True
        Me.squads.Location = New System.Drawing.Point(400, 249)
        Me.squads.Name = "squads"
        Me.squads.Size = New System.Drawing.Size(106, 56)
        Me.squads.TabIndex = 4
        AddHandler Me.squads.SelectedIndexChanged, AddressOf Me.SquadsSelectedIndexChanged
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label4.Location = New System.Drawing.Point(400, 233)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(49, 13)
        Me.label4.TabIndex = 1
        Me.label4.Text = "Squads"
        Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'mezzo
        '
        Me.mezzo.Location = New System.Drawing.Point(400, 310)
        Me.mezzo.Name = "mezzo"
        Me.mezzo.Size = New System.Drawing.Size(106, 54)
        Me.mezzo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.mezzo.TabIndex = 5
        Me.mezzo.TabStop = False
        '
        'nome_mezzo_sq
        '
        Me.nome_mezzo_sq.AutoSize = True
        Me.nome_mezzo_sq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nome_mezzo_sq.Location = New System.Drawing.Point(400, 367)
        Me.nome_mezzo_sq.Name = "nome_mezzo_sq"
        Me.nome_mezzo_sq.Size = New System.Drawing.Size(0, 13)
        Me.nome_mezzo_sq.TabIndex = 1
        Me.nome_mezzo_sq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'obbiettivi
        '
        Me.obbiettivi.FormattingEnabled = True
        Me.obbiettivi.Location = New System.Drawing.Point(512, 144)
        Me.obbiettivi.Name = "obbiettivi"
        Me.obbiettivi.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.obbiettivi.Size = New System.Drawing.Size(193, 82)
        Me.obbiettivi.TabIndex = 4
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label5.Location = New System.Drawing.Point(512, 128)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(96, 13)
        Me.label5.TabIndex = 1
        Me.label5.Text = "New Objectives"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'traino
        '
        Me.traino.Location = New System.Drawing.Point(400, 393)
        Me.traino.Name = "traino"
        Me.traino.Size = New System.Drawing.Size(106, 54)
        Me.traino.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.traino.TabIndex = 5
        Me.traino.TabStop = False
        '
        'nome_traino
        '
        Me.nome_traino.AutoSize = True
        Me.nome_traino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nome_traino.Location = New System.Drawing.Point(400, 450)
        Me.nome_traino.Name = "nome_traino"
        Me.nome_traino.Size = New System.Drawing.Size(0, 13)
        Me.nome_traino.TabIndex = 1
        Me.nome_traino.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label6.Location = New System.Drawing.Point(512, 24)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(91, 13)
        Me.label6.TabIndex = 1
        Me.label6.Text = "Tactical Group"
        Me.label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tactical_group
        '
        Me.tactical_group.FormattingEnabled = True
        Me.tactical_group.Location = New System.Drawing.Point(512, 42)
        Me.tactical_group.Name = "tactical_group"
        Me.tactical_group.Size = New System.Drawing.Size(193, 82)
        Me.tactical_group.TabIndex = 4
        '
        'plotone
        '
        Me.plotone.ImageIndex = 0
        Me.plotone.ImageList = Me.iconList
        Me.plotone.Indent = 55
        Me.plotone.ItemHeight = 29
        Me.plotone.Location = New System.Drawing.Point(512, 249)
        Me.plotone.Name = "plotone"
        Me.plotone.SelectedImageIndex = 0
        Me.plotone.ShowLines = False
        Me.plotone.ShowNodeToolTips = True
        Me.plotone.ShowPlusMinus = False
        Me.plotone.ShowRootLines = False
        Me.plotone.Size = New System.Drawing.Size(193, 198)
        Me.plotone.TabIndex = 6
        AddHandler Me.plotone.NodeMouseClick, AddressOf Me.PlotoneNodeMouseClick
        '
        'fuel_rest
        '
        Me.fuel_rest.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.fuel_rest.Location = New System.Drawing.Point(312, 249)
        Me.fuel_rest.Name = "fuel_rest"
        Me.fuel_rest.Size = New System.Drawing.Size(55, 18)
        Me.fuel_rest.TabIndex = 8
        Me.fuel_rest.Text = "0"
        Me.fuel_rest.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label8
        '
        Me.label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label8.Location = New System.Drawing.Point(312, 233)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(55, 16)
        Me.label8.TabIndex = 8
        Me.label8.Text = "Fuel (lt.)"
        '
        'label7
        '
        Me.label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label7.Location = New System.Drawing.Point(312, 277)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(82, 18)
        Me.label7.TabIndex = 8
        Me.label7.Text = "Production"
        '
        'production
        '
        Me.production.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.production.Location = New System.Drawing.Point(312, 295)
        Me.production.Name = "production"
        Me.production.Size = New System.Drawing.Size(55, 18)
        Me.production.TabIndex = 8
        Me.production.Text = "0"
        Me.production.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'reinforcements
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 491)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.production)
        Me.Controls.Add(Me.fuel_rest)
        Me.Controls.Add(Me.plotone)
        Me.Controls.Add(Me.traino)
        Me.Controls.Add(Me.mezzo)
        Me.Controls.Add(Me.tactical_group)
        Me.Controls.Add(Me.obbiettivi)
        Me.Controls.Add(Me.squads)
        Me.Controls.Add(Me.equip)
        Me.Controls.Add(Me.espandi2)
        Me.Controls.Add(Me.espandi)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.nome_traino)
        Me.Controls.Add(Me.nome_mezzo_sq)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.Rinforzi)
        Me.Controls.Add(Me.Superstiti)
        Me.Name = "reinforcements"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Roster"
        AddHandler Me.FormClosed, AddressOf Me.ReinforcementsFormClosed
        AddHandler Me.Resize, AddressOf Me.ReinforcementsResize
        CType(Me.mezzo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.traino, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
