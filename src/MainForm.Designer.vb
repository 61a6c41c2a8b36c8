Partial Class MainForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	
	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	''' <summary>
	''' This method is required for Windows Forms designer support.
	''' Do not change the method contents inside the source code editor. The Forms designer might
	''' not be able to load this method if it was changed manually.
	''' </summary>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.cboPlayer = New System.Windows.Forms.ComboBox()
		Me.cboComputer = New System.Windows.Forms.ComboBox()
		Me.calendar = New System.Windows.Forms.MonthCalendar()
		Me.lblPlayer = New System.Windows.Forms.Label()
		Me.lblComputer = New System.Windows.Forms.Label()
		Me.btnNewMission = New System.Windows.Forms.Button()
		Me.btnSettings = New System.Windows.Forms.Button()
		Me.CheckBox1 = New System.Windows.Forms.CheckBox()
		Me.groupBox1 = New System.Windows.Forms.GroupBox()
		Me.corazzata = New System.Windows.Forms.CheckBox()
		Me.meccanizzata = New System.Windows.Forms.CheckBox()
		Me.motorizzata = New System.Windows.Forms.CheckBox()
		Me.fanteria = New System.Windows.Forms.CheckBox()
		Me.aviazione = New System.Windows.Forms.CheckBox()
		Me.panel1 = New System.Windows.Forms.Panel()
		Me.brigata = New System.Windows.Forms.RadioButton()
		Me.reggimento = New System.Windows.Forms.RadioButton()
		Me.battaglione = New System.Windows.Forms.RadioButton()
		Me.compagnia = New System.Windows.Forms.RadioButton()
		Me.artiglieria = New System.Windows.Forms.CheckBox()
		Me.groupBox2 = New System.Windows.Forms.GroupBox()
		Me.corazzata2 = New System.Windows.Forms.CheckBox()
		Me.meccanizzata2 = New System.Windows.Forms.CheckBox()
		Me.motorizzata2 = New System.Windows.Forms.CheckBox()
		Me.fanteria2 = New System.Windows.Forms.CheckBox()
		Me.aviazione2 = New System.Windows.Forms.CheckBox()
		Me.panel2 = New System.Windows.Forms.Panel()
		Me.brigata2 = New System.Windows.Forms.RadioButton()
		Me.reggimento2 = New System.Windows.Forms.RadioButton()
		Me.battaglione2 = New System.Windows.Forms.RadioButton()
		Me.compagnia2 = New System.Windows.Forms.RadioButton()
		Me.artiglieria2 = New System.Windows.Forms.CheckBox()
		Me.gruppo_tattico = New System.Windows.Forms.CheckBox()
		Me.label1 = New System.Windows.Forms.Label()
		Me.mappe = New System.Windows.Forms.ComboBox()
		Me.label2 = New System.Windows.Forms.Label()
		Me.pictureBox1 = New System.Windows.Forms.PictureBox()
		Me.groupBox3 = New System.Windows.Forms.GroupBox()
		Me.order_batt_ = New System.Windows.Forms.TextBox()
		Me.desc_mappa_ = New System.Windows.Forms.TextBox()
		Me.bloccamappa = New System.Windows.Forms.CheckBox()
		Me.label5 = New System.Windows.Forms.Label()
		Me.label4 = New System.Windows.Forms.Label()
		Me.desc_mappa = New System.Windows.Forms.Label()
		Me.order_batt = New System.Windows.Forms.Label()
		Me.CaptureTimeUman = New System.Windows.Forms.TextBox()
		Me.label3 = New System.Windows.Forms.Label()
		Me.groupBox4 = New System.Windows.Forms.GroupBox()
		Me.messaggi = New System.Windows.Forms.CheckBox()
		Me.checkBox2 = New System.Windows.Forms.CheckBox()
		Me.CaptureTimeAI = New System.Windows.Forms.TextBox()
		Me.label6 = New System.Windows.Forms.Label()
		Me.storico = New System.Windows.Forms.CheckBox()
		Me.groupBox1.SuspendLayout
		Me.panel1.SuspendLayout
		Me.groupBox2.SuspendLayout
		Me.panel2.SuspendLayout
		CType(Me.pictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.groupBox3.SuspendLayout
		Me.groupBox4.SuspendLayout
		Me.SuspendLayout
		'
		'timer1
		'
		AddHandler Me.timer1.Tick, AddressOf Me.timer1_Tick
		'
		'cboPlayer
		'
		Me.cboPlayer.FormattingEnabled = true
		Me.cboPlayer.Items.AddRange(New Object() {"ENGLISH", "AMERICAN", "SOVIET", "GERMAN"})
		Me.cboPlayer.Location = New System.Drawing.Point(5, 43)
		Me.cboPlayer.Name = "cboPlayer"
		Me.cboPlayer.Size = New System.Drawing.Size(164, 21)
		Me.cboPlayer.TabIndex = 0
		AddHandler Me.cboPlayer.SelectedIndexChanged, AddressOf Me.cboPlayerSelectedIndexChanged
		'
		'cboComputer
		'
		Me.cboComputer.FormattingEnabled = true
		Me.cboComputer.Items.AddRange(New Object() {"ENGLISH", "AMERICAN", "SOVIET", "GERMAN"})
		Me.cboComputer.Location = New System.Drawing.Point(5, 83)
		Me.cboComputer.Name = "cboComputer"
		Me.cboComputer.Size = New System.Drawing.Size(164, 21)
		Me.cboComputer.TabIndex = 1
		AddHandler Me.cboComputer.SelectedIndexChanged, AddressOf Me.cboComputerSelectedIndexChanged
		'
		'calendar
		'
		Me.calendar.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.calendar.Location = New System.Drawing.Point(5, 143)
		Me.calendar.MaxDate = New Date(1945, 5, 8, 0, 0, 0, 0)
		Me.calendar.MaxSelectionCount = 1
		Me.calendar.MinDate = New Date(1939, 9, 1, 0, 0, 0, 0)
		Me.calendar.Name = "calendar"
		Me.calendar.ShowToday = false
		Me.calendar.ShowTodayCircle = false
		Me.calendar.TabIndex = 2
		Me.calendar.TodayDate = New Date(1939, 9, 1, 0, 0, 0, 0)
		AddHandler Me.calendar.DateChanged, AddressOf Me.calendar_DateChanged
		'
		'lblPlayer
		'
		Me.lblPlayer.AutoSize = true
		Me.lblPlayer.Font = New System.Drawing.Font("Tahoma", 11!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
		Me.lblPlayer.Location = New System.Drawing.Point(5, 27)
		Me.lblPlayer.Name = "lblPlayer"
		Me.lblPlayer.Size = New System.Drawing.Size(84, 13)
		Me.lblPlayer.TabIndex = 3
		Me.lblPlayer.Text = "Uman Faction"
		AddHandler Me.lblPlayer.Click, AddressOf Me.LblPlayerClick
		'
		'lblComputer
		'
		Me.lblComputer.AutoSize = true
		Me.lblComputer.Font = New System.Drawing.Font("Tahoma", 11!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
		Me.lblComputer.Location = New System.Drawing.Point(5, 67)
		Me.lblComputer.Name = "lblComputer"
		Me.lblComputer.Size = New System.Drawing.Size(64, 13)
		Me.lblComputer.TabIndex = 4
		Me.lblComputer.Text = "AI Faction"
		AddHandler Me.lblComputer.Click, AddressOf Me.LblComputerClick
		'
		'btnNewMission
		'
		Me.btnNewMission.Location = New System.Drawing.Point(213, 427)
		Me.btnNewMission.Name = "btnNewMission"
		Me.btnNewMission.Size = New System.Drawing.Size(181, 23)
		Me.btnNewMission.TabIndex = 5
		Me.btnNewMission.Text = "Start New Campaign"
		Me.btnNewMission.UseVisualStyleBackColor = true
		AddHandler Me.btnNewMission.Click, AddressOf Me.btnNewMission_Click
		'
		'btnSettings
		'
		Me.btnSettings.Location = New System.Drawing.Point(5, 427)
		Me.btnSettings.Name = "btnSettings"
		Me.btnSettings.Size = New System.Drawing.Size(181, 23)
		Me.btnSettings.TabIndex = 6
		Me.btnSettings.Text = "Settings Game"
		Me.btnSettings.UseVisualStyleBackColor = true
		AddHandler Me.btnSettings.Click, AddressOf Me.btnSettings_Click
		'
		'CheckBox1
		'
		Me.CheckBox1.Checked = true
		Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckBox1.Location = New System.Drawing.Point(219, 40)
		Me.CheckBox1.Name = "CheckBox1"
		Me.CheckBox1.Size = New System.Drawing.Size(134, 18)
		Me.CheckBox1.TabIndex = 7
		Me.CheckBox1.Text = "Fuel  &&  Ammunitions"
		Me.CheckBox1.UseVisualStyleBackColor = true
		'
		'groupBox1
		'
		Me.groupBox1.Controls.Add(Me.corazzata)
		Me.groupBox1.Controls.Add(Me.meccanizzata)
		Me.groupBox1.Controls.Add(Me.motorizzata)
		Me.groupBox1.Controls.Add(Me.fanteria)
		Me.groupBox1.Controls.Add(Me.aviazione)
		Me.groupBox1.Controls.Add(Me.panel1)
		Me.groupBox1.Controls.Add(Me.artiglieria)
		Me.groupBox1.Enabled = false
		Me.groupBox1.Font = New System.Drawing.Font("Tahoma", 11!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
		Me.groupBox1.Location = New System.Drawing.Point(175, 12)
		Me.groupBox1.Name = "groupBox1"
		Me.groupBox1.Size = New System.Drawing.Size(219, 140)
		Me.groupBox1.TabIndex = 12
		Me.groupBox1.TabStop = false
		Me.groupBox1.Text = "Tactical Group Uman"
		'
		'corazzata
		'
		Me.corazzata.Location = New System.Drawing.Point(114, 85)
		Me.corazzata.Name = "corazzata"
		Me.corazzata.Size = New System.Drawing.Size(99, 16)
		Me.corazzata.TabIndex = 18
		Me.corazzata.Text = "Armored"
		Me.corazzata.UseVisualStyleBackColor = true
		AddHandler Me.corazzata.CheckedChanged, AddressOf Me.ArmoredCheckedChanged
		'
		'meccanizzata
		'
		Me.meccanizzata.Location = New System.Drawing.Point(114, 65)
		Me.meccanizzata.Name = "meccanizzata"
		Me.meccanizzata.Size = New System.Drawing.Size(99, 16)
		Me.meccanizzata.TabIndex = 17
		Me.meccanizzata.Text = "Mechanized"
		Me.meccanizzata.UseVisualStyleBackColor = true
		AddHandler Me.meccanizzata.CheckedChanged, AddressOf Me.MechanizedCheckedChanged
		'
		'motorizzata
		'
		Me.motorizzata.Location = New System.Drawing.Point(114, 45)
		Me.motorizzata.Name = "motorizzata"
		Me.motorizzata.Size = New System.Drawing.Size(99, 16)
		Me.motorizzata.TabIndex = 16
		Me.motorizzata.Text = "Motorized"
		Me.motorizzata.UseVisualStyleBackColor = true
		AddHandler Me.motorizzata.CheckedChanged, AddressOf Me.MotorizedCheckedChanged
		'
		'fanteria
		'
		Me.fanteria.Location = New System.Drawing.Point(114, 25)
		Me.fanteria.Name = "fanteria"
		Me.fanteria.Size = New System.Drawing.Size(99, 16)
		Me.fanteria.TabIndex = 15
		Me.fanteria.Text = "Infantry"
		Me.fanteria.UseVisualStyleBackColor = true
		AddHandler Me.fanteria.CheckedChanged, AddressOf Me.InfantryCheckedChanged
		'
		'aviazione
		'
		Me.aviazione.Location = New System.Drawing.Point(114, 110)
		Me.aviazione.Name = "aviazione"
		Me.aviazione.Size = New System.Drawing.Size(96, 24)
		Me.aviazione.TabIndex = 14
		Me.aviazione.Text = "Aerial Spt."
		Me.aviazione.UseVisualStyleBackColor = true
		AddHandler Me.aviazione.CheckedChanged, AddressOf Me.AviazioneCheckedChanged
		'
		'panel1
		'
		Me.panel1.Controls.Add(Me.brigata)
		Me.panel1.Controls.Add(Me.reggimento)
		Me.panel1.Controls.Add(Me.battaglione)
		Me.panel1.Controls.Add(Me.compagnia)
		Me.panel1.Location = New System.Drawing.Point(6, 20)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(102, 84)
		Me.panel1.TabIndex = 13
		'
		'brigata
		'
		Me.brigata.Location = New System.Drawing.Point(3, 60)
		Me.brigata.Name = "brigata"
		Me.brigata.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.brigata.Size = New System.Drawing.Size(95, 24)
		Me.brigata.TabIndex = 3
		Me.brigata.Text = "Brigade"
		Me.brigata.UseVisualStyleBackColor = true
		AddHandler Me.brigata.CheckedChanged, AddressOf Me.BrigataCheckedChanged
		'
		'reggimento
		'
		Me.reggimento.Location = New System.Drawing.Point(3, 40)
		Me.reggimento.Name = "reggimento"
		Me.reggimento.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.reggimento.Size = New System.Drawing.Size(95, 24)
		Me.reggimento.TabIndex = 2
		Me.reggimento.Text = "Regiment"
		Me.reggimento.UseVisualStyleBackColor = true
		AddHandler Me.reggimento.CheckedChanged, AddressOf Me.ReggimentoCheckedChanged
		'
		'battaglione
		'
		Me.battaglione.Location = New System.Drawing.Point(3, 20)
		Me.battaglione.Name = "battaglione"
		Me.battaglione.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.battaglione.Size = New System.Drawing.Size(95, 24)
		Me.battaglione.TabIndex = 1
		Me.battaglione.Text = "Battalion"
		Me.battaglione.UseVisualStyleBackColor = true
		AddHandler Me.battaglione.CheckedChanged, AddressOf Me.BattaglioneCheckedChanged
		'
		'compagnia
		'
		Me.compagnia.Checked = true
		Me.compagnia.Location = New System.Drawing.Point(3, 0)
		Me.compagnia.Name = "compagnia"
		Me.compagnia.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.compagnia.Size = New System.Drawing.Size(95, 24)
		Me.compagnia.TabIndex = 0
		Me.compagnia.TabStop = true
		Me.compagnia.Text = "Company"
		Me.compagnia.UseVisualStyleBackColor = true
		AddHandler Me.compagnia.CheckedChanged, AddressOf Me.CompagniaCheckedChanged
		'
		'artiglieria
		'
		Me.artiglieria.Location = New System.Drawing.Point(7, 110)
		Me.artiglieria.Name = "artiglieria"
		Me.artiglieria.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.artiglieria.Size = New System.Drawing.Size(98, 24)
		Me.artiglieria.TabIndex = 12
		Me.artiglieria.Text = "Artillery Spt."
		Me.artiglieria.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.artiglieria.UseVisualStyleBackColor = true
		AddHandler Me.artiglieria.CheckedChanged, AddressOf Me.artiglieriaCheckedChanged
		'
		'groupBox2
		'
		Me.groupBox2.Controls.Add(Me.corazzata2)
		Me.groupBox2.Controls.Add(Me.meccanizzata2)
		Me.groupBox2.Controls.Add(Me.motorizzata2)
		Me.groupBox2.Controls.Add(Me.fanteria2)
		Me.groupBox2.Controls.Add(Me.aviazione2)
		Me.groupBox2.Controls.Add(Me.panel2)
		Me.groupBox2.Controls.Add(Me.artiglieria2)
		Me.groupBox2.Enabled = false
		Me.groupBox2.Font = New System.Drawing.Font("Tahoma", 11!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
		Me.groupBox2.Location = New System.Drawing.Point(175, 158)
		Me.groupBox2.Name = "groupBox2"
		Me.groupBox2.Size = New System.Drawing.Size(219, 140)
		Me.groupBox2.TabIndex = 13
		Me.groupBox2.TabStop = false
		Me.groupBox2.Text = "Tactical Group AI"
		'
		'corazzata2
		'
		Me.corazzata2.Location = New System.Drawing.Point(115, 85)
		Me.corazzata2.Name = "corazzata2"
		Me.corazzata2.Size = New System.Drawing.Size(99, 16)
		Me.corazzata2.TabIndex = 19
		Me.corazzata2.Text = "Armored"
		Me.corazzata2.UseVisualStyleBackColor = true
		AddHandler Me.corazzata2.CheckedChanged, AddressOf Me.Armored2CheckedChanged
		'
		'meccanizzata2
		'
		Me.meccanizzata2.Location = New System.Drawing.Point(115, 65)
		Me.meccanizzata2.Name = "meccanizzata2"
		Me.meccanizzata2.Size = New System.Drawing.Size(99, 16)
		Me.meccanizzata2.TabIndex = 18
		Me.meccanizzata2.Text = "Mechanized"
		Me.meccanizzata2.UseVisualStyleBackColor = true
		AddHandler Me.meccanizzata2.CheckedChanged, AddressOf Me.Mechanized2CheckedChanged
		'
		'motorizzata2
		'
		Me.motorizzata2.Location = New System.Drawing.Point(115, 45)
		Me.motorizzata2.Name = "motorizzata2"
		Me.motorizzata2.Size = New System.Drawing.Size(99, 16)
		Me.motorizzata2.TabIndex = 17
		Me.motorizzata2.Text = "Motorized"
		Me.motorizzata2.UseVisualStyleBackColor = true
		AddHandler Me.motorizzata2.CheckedChanged, AddressOf Me.Motorized2CheckedChanged
		'
		'fanteria2
		'
		Me.fanteria2.Location = New System.Drawing.Point(115, 25)
		Me.fanteria2.Name = "fanteria2"
		Me.fanteria2.Size = New System.Drawing.Size(99, 16)
		Me.fanteria2.TabIndex = 16
		Me.fanteria2.Text = "Infantry"
		Me.fanteria2.UseVisualStyleBackColor = true
		AddHandler Me.fanteria2.CheckedChanged, AddressOf Me.Infantry2CheckedChanged
		'
		'aviazione2
		'
		Me.aviazione2.Location = New System.Drawing.Point(114, 110)
		Me.aviazione2.Name = "aviazione2"
		Me.aviazione2.Size = New System.Drawing.Size(95, 24)
		Me.aviazione2.TabIndex = 6
		Me.aviazione2.Text = "Aerial Spt."
		Me.aviazione2.UseVisualStyleBackColor = true
		AddHandler Me.aviazione2.CheckedChanged, AddressOf Me.Aviazione2CheckedChanged
		'
		'panel2
		'
		Me.panel2.Controls.Add(Me.brigata2)
		Me.panel2.Controls.Add(Me.reggimento2)
		Me.panel2.Controls.Add(Me.battaglione2)
		Me.panel2.Controls.Add(Me.compagnia2)
		Me.panel2.Location = New System.Drawing.Point(6, 20)
		Me.panel2.Name = "panel2"
		Me.panel2.Size = New System.Drawing.Size(102, 84)
		Me.panel2.TabIndex = 5
		'
		'brigata2
		'
		Me.brigata2.Location = New System.Drawing.Point(3, 60)
		Me.brigata2.Name = "brigata2"
		Me.brigata2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.brigata2.Size = New System.Drawing.Size(95, 24)
		Me.brigata2.TabIndex = 3
		Me.brigata2.Text = "Brigade"
		Me.brigata2.UseVisualStyleBackColor = true
		AddHandler Me.brigata2.CheckedChanged, AddressOf Me.Brigata2CheckedChanged
		'
		'reggimento2
		'
		Me.reggimento2.Location = New System.Drawing.Point(3, 40)
		Me.reggimento2.Name = "reggimento2"
		Me.reggimento2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.reggimento2.Size = New System.Drawing.Size(95, 24)
		Me.reggimento2.TabIndex = 2
		Me.reggimento2.Text = "Regiment"
		Me.reggimento2.UseVisualStyleBackColor = true
		AddHandler Me.reggimento2.CheckedChanged, AddressOf Me.Reggimento2CheckedChanged
		'
		'battaglione2
		'
		Me.battaglione2.Location = New System.Drawing.Point(3, 20)
		Me.battaglione2.Name = "battaglione2"
		Me.battaglione2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.battaglione2.Size = New System.Drawing.Size(95, 24)
		Me.battaglione2.TabIndex = 1
		Me.battaglione2.Text = "Battalion"
		Me.battaglione2.UseVisualStyleBackColor = true
		AddHandler Me.battaglione2.CheckedChanged, AddressOf Me.Battaglione2CheckedChanged
		'
		'compagnia2
		'
		Me.compagnia2.Checked = true
		Me.compagnia2.Location = New System.Drawing.Point(3, 0)
		Me.compagnia2.Name = "compagnia2"
		Me.compagnia2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.compagnia2.Size = New System.Drawing.Size(95, 24)
		Me.compagnia2.TabIndex = 0
		Me.compagnia2.TabStop = true
		Me.compagnia2.Text = "Company"
		Me.compagnia2.UseVisualStyleBackColor = true
		AddHandler Me.compagnia2.CheckedChanged, AddressOf Me.Compagnia2CheckedChanged
		'
		'artiglieria2
		'
		Me.artiglieria2.Location = New System.Drawing.Point(7, 110)
		Me.artiglieria2.Name = "artiglieria2"
		Me.artiglieria2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.artiglieria2.Size = New System.Drawing.Size(97, 24)
		Me.artiglieria2.TabIndex = 4
		Me.artiglieria2.Text = "Artillery Spt."
		Me.artiglieria2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.artiglieria2.UseVisualStyleBackColor = true
		AddHandler Me.artiglieria2.CheckedChanged, AddressOf Me.Artiglieria2CheckedChanged
		'
		'gruppo_tattico
		'
		Me.gruppo_tattico.Checked = true
		Me.gruppo_tattico.CheckState = System.Windows.Forms.CheckState.Checked
		Me.gruppo_tattico.Location = New System.Drawing.Point(219, 15)
		Me.gruppo_tattico.Name = "gruppo_tattico"
		Me.gruppo_tattico.Size = New System.Drawing.Size(134, 18)
		Me.gruppo_tattico.TabIndex = 14
		Me.gruppo_tattico.Text = "Tactical Group random"
		Me.gruppo_tattico.UseVisualStyleBackColor = true
		AddHandler Me.gruppo_tattico.CheckedChanged, AddressOf Me.Gruppo_tatticoCheckedChanged
		'
		'label1
		'
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
		Me.label1.ForeColor = System.Drawing.Color.Red
		Me.label1.Location = New System.Drawing.Point(14, 453)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(380, 31)
		Me.label1.TabIndex = 15
		Me.label1.Text = "From authors Alpha Dev and Beta Dev, one new type of version of the famous Dynamic Campaign Generator  by campaign.author@mail.example  (Italy) ver. 0.7"
		Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'mappe
		'
		Me.mappe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.mappe.FormattingEnabled = true
		Me.mappe.Location = New System.Drawing.Point(69, 15)
		Me.mappe.Name = "mappe"
		Me.mappe.Size = New System.Drawing.Size(165, 21)
		Me.mappe.TabIndex = 16
		AddHandler Me.mappe.SelectedIndexChanged, AddressOf Me.MappeSelectedIndexChanged
		'
		'label2
		'
		Me.label2.Font = New System.Drawing.Font("Tahoma", 11!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
		Me.label2.Location = New System.Drawing.Point(6, 18)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(57, 18)
		Me.label2.TabIndex = 17
		Me.label2.Text = "Theatre"
		'
		'pictureBox1
		'
		Me.pictureBox1.Location = New System.Drawing.Point(6, 42)
		Me.pictureBox1.Name = "pictureBox1"
		Me.pictureBox1.Size = New System.Drawing.Size(331, 420)
		Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.pictureBox1.TabIndex = 18
		Me.pictureBox1.TabStop = false
		AddHandler Me.pictureBox1.Paint, AddressOf Me.PictureBox1Paint
		'
		'groupBox3
		'
		Me.groupBox3.Controls.Add(Me.order_batt_)
		Me.groupBox3.Controls.Add(Me.desc_mappa_)
		Me.groupBox3.Controls.Add(Me.bloccamappa)
		Me.groupBox3.Controls.Add(Me.label5)
		Me.groupBox3.Controls.Add(Me.mappe)
		Me.groupBox3.Controls.Add(Me.label2)
		Me.groupBox3.Controls.Add(Me.pictureBox1)
		Me.groupBox3.Controls.Add(Me.label4)
		Me.groupBox3.Controls.Add(Me.desc_mappa)
		Me.groupBox3.Controls.Add(Me.order_batt)
		Me.groupBox3.Location = New System.Drawing.Point(400, 12)
		Me.groupBox3.Name = "groupBox3"
		Me.groupBox3.Size = New System.Drawing.Size(610, 472)
		Me.groupBox3.TabIndex = 19
		Me.groupBox3.TabStop = false
		'
		'order_batt_
		'
		Me.order_batt_.Location = New System.Drawing.Point(343, 274)
		Me.order_batt_.Multiline = true
		Me.order_batt_.Name = "order_batt_"
		Me.order_batt_.ReadOnly = true
		Me.order_batt_.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.order_batt_.Size = New System.Drawing.Size(261, 188)
		Me.order_batt_.TabIndex = 25
		'
		'desc_mappa_
		'
		Me.desc_mappa_.Location = New System.Drawing.Point(343, 41)
		Me.desc_mappa_.Multiline = true
		Me.desc_mappa_.Name = "desc_mappa_"
		Me.desc_mappa_.ReadOnly = true
		Me.desc_mappa_.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.desc_mappa_.Size = New System.Drawing.Size(261, 189)
		Me.desc_mappa_.TabIndex = 24
		'
		'bloccamappa
		'
		Me.bloccamappa.Location = New System.Drawing.Point(240, 15)
		Me.bloccamappa.Name = "bloccamappa"
		Me.bloccamappa.Size = New System.Drawing.Size(75, 24)
		Me.bloccamappa.TabIndex = 23
		Me.bloccamappa.Text = "Map Lock"
		Me.bloccamappa.UseVisualStyleBackColor = true
		AddHandler Me.bloccamappa.CheckedChanged, AddressOf Me.BloccamappaCheckedChanged
		'
		'label5
		'
		Me.label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.label5.Font = New System.Drawing.Font("Tahoma", 11!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
		Me.label5.Location = New System.Drawing.Point(343, 253)
		Me.label5.Name = "label5"
		Me.label5.Size = New System.Drawing.Size(48, 18)
		Me.label5.TabIndex = 22
		Me.label5.Text = "Orders"
		'
		'label4
		'
		Me.label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.label4.Font = New System.Drawing.Font("Tahoma", 11!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
		Me.label4.Location = New System.Drawing.Point(343, 18)
		Me.label4.Name = "label4"
		Me.label4.Size = New System.Drawing.Size(76, 18)
		Me.label4.TabIndex = 21
		Me.label4.Text = "Description"
		'
		'desc_mappa
		'
		Me.desc_mappa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.desc_mappa.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
		Me.desc_mappa.Location = New System.Drawing.Point(343, 42)
		Me.desc_mappa.Name = "desc_mappa"
		Me.desc_mappa.Size = New System.Drawing.Size(77, 420)
		Me.desc_mappa.TabIndex = 19
		Me.desc_mappa.Visible = false
		'
		'order_batt
		'
		Me.order_batt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.order_batt.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
		Me.order_batt.Location = New System.Drawing.Point(426, 41)
		Me.order_batt.Name = "order_batt"
		Me.order_batt.Size = New System.Drawing.Size(178, 421)
		Me.order_batt.TabIndex = 20
		Me.order_batt.Visible = false
		'
		'CaptureTimeUman
		'
		Me.CaptureTimeUman.Location = New System.Drawing.Point(145, 37)
		Me.CaptureTimeUman.Name = "CaptureTimeUman"
		Me.CaptureTimeUman.Size = New System.Drawing.Size(25, 20)
		Me.CaptureTimeUman.TabIndex = 20
		'
		'label3
		'
		Me.label3.Location = New System.Drawing.Point(6, 41)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(133, 17)
		Me.label3.TabIndex = 21
		Me.label3.Text = "Capture Time Uman (sec.)"
		'
		'groupBox4
		'
		Me.groupBox4.Controls.Add(Me.messaggi)
		Me.groupBox4.Controls.Add(Me.checkBox2)
		Me.groupBox4.Controls.Add(Me.CaptureTimeAI)
		Me.groupBox4.Controls.Add(Me.label6)
		Me.groupBox4.Controls.Add(Me.gruppo_tattico)
		Me.groupBox4.Controls.Add(Me.CaptureTimeUman)
		Me.groupBox4.Controls.Add(Me.CheckBox1)
		Me.groupBox4.Controls.Add(Me.label3)
		Me.groupBox4.Location = New System.Drawing.Point(5, 304)
		Me.groupBox4.Name = "groupBox4"
		Me.groupBox4.Size = New System.Drawing.Size(389, 117)
		Me.groupBox4.TabIndex = 22
		Me.groupBox4.TabStop = false
		'
		'messaggi
		'
		Me.messaggi.Location = New System.Drawing.Point(219, 90)
		Me.messaggi.Name = "messaggi"
		Me.messaggi.Size = New System.Drawing.Size(152, 18)
		Me.messaggi.TabIndex = 25
		Me.messaggi.Text = "Message Reporting"
		Me.messaggi.UseVisualStyleBackColor = true
		AddHandler Me.messaggi.CheckedChanged, AddressOf Me.MessaggiCheckedChanged
		'
		'checkBox2
		'
		Me.checkBox2.Location = New System.Drawing.Point(219, 65)
		Me.checkBox2.Name = "checkBox2"
		Me.checkBox2.Size = New System.Drawing.Size(152, 18)
		Me.checkBox2.TabIndex = 24
		Me.checkBox2.Text = "Stand-By Orders (Uman)"
		Me.checkBox2.UseVisualStyleBackColor = true
		AddHandler Me.checkBox2.CheckedChanged, AddressOf Me.CheckBox2CheckedChanged
		'
		'CaptureTimeAI
		'
		Me.CaptureTimeAI.Location = New System.Drawing.Point(145, 65)
		Me.CaptureTimeAI.Name = "CaptureTimeAI"
		Me.CaptureTimeAI.Size = New System.Drawing.Size(25, 20)
		Me.CaptureTimeAI.TabIndex = 23
		'
		'label6
		'
		Me.label6.Location = New System.Drawing.Point(6, 68)
		Me.label6.Name = "label6"
		Me.label6.Size = New System.Drawing.Size(133, 19)
		Me.label6.TabIndex = 22
		Me.label6.Text = "Capture Time AI      (sec.)"
		'
		'storico
		'
		Me.storico.Enabled = false
		Me.storico.Location = New System.Drawing.Point(25, 110)
		Me.storico.Name = "storico"
		Me.storico.Size = New System.Drawing.Size(119, 20)
		Me.storico.TabIndex = 23
		Me.storico.Text = "Historical Campaign"
		Me.storico.UseVisualStyleBackColor = true
		AddHandler Me.storico.CheckedChanged, AddressOf Me.StoricoCheckedChanged
		'
		'MainForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1016, 491)
		Me.Controls.Add(Me.storico)
		Me.Controls.Add(Me.groupBox4)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.groupBox2)
		Me.Controls.Add(Me.groupBox1)
		Me.Controls.Add(Me.btnSettings)
		Me.Controls.Add(Me.btnNewMission)
		Me.Controls.Add(Me.lblComputer)
		Me.Controls.Add(Me.lblPlayer)
		Me.Controls.Add(Me.calendar)
		Me.Controls.Add(Me.cboComputer)
		Me.Controls.Add(Me.cboPlayer)
		Me.Controls.Add(Me.groupBox3)
		Me.Name = "MainForm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "DCG-vbnet"
		AddHandler Me.FormClosed, AddressOf Me.frmMain_FormClosed
		AddHandler Me.Load, AddressOf Me.MainFormLoad
		Me.groupBox1.ResumeLayout(false)
		Me.panel1.ResumeLayout(false)
		Me.groupBox2.ResumeLayout(false)
		Me.panel2.ResumeLayout(false)
		CType(Me.pictureBox1,System.ComponentModel.ISupportInitialize).EndInit
		Me.groupBox3.ResumeLayout(false)
		Me.groupBox3.PerformLayout
		Me.groupBox4.ResumeLayout(false)
		Me.groupBox4.PerformLayout
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private storico As System.Windows.Forms.CheckBox
	Private desc_mappa_ As System.Windows.Forms.TextBox
	Private order_batt_ As System.Windows.Forms.TextBox
	Private messaggi As System.Windows.Forms.CheckBox
	Private bloccamappa As System.Windows.Forms.CheckBox
	Private checkBox2 As System.Windows.Forms.CheckBox
	Private CaptureTimeUman As System.Windows.Forms.TextBox
	Private label6 As System.Windows.Forms.Label
	Private CaptureTimeAI As System.Windows.Forms.TextBox
	Private groupBox4 As System.Windows.Forms.GroupBox
	Private label3 As System.Windows.Forms.Label
	Private corazzata As System.Windows.Forms.CheckBox
	Private meccanizzata As System.Windows.Forms.CheckBox
	Private motorizzata As System.Windows.Forms.CheckBox
	Private fanteria As System.Windows.Forms.CheckBox
	Private motorizzata2 As System.Windows.Forms.CheckBox
	Private fanteria2 As System.Windows.Forms.CheckBox
	Private meccanizzata2 As System.Windows.Forms.CheckBox
	Private corazzata2 As System.Windows.Forms.CheckBox
	Private order_batt As System.Windows.Forms.Label
	Private label4 As System.Windows.Forms.Label
	Private label5 As System.Windows.Forms.Label
	Private desc_mappa As System.Windows.Forms.Label
	Private groupBox3 As System.Windows.Forms.GroupBox
	Private mappe As System.Windows.Forms.ComboBox
	Private pictureBox1 As System.Windows.Forms.PictureBox
	Private label2 As System.Windows.Forms.Label
	Private label1 As System.Windows.Forms.Label
	Private aviazione2 As System.Windows.Forms.CheckBox
	Private aviazione As System.Windows.Forms.CheckBox
	Private compagnia2 As System.Windows.Forms.RadioButton
	Private battaglione2 As System.Windows.Forms.RadioButton
	Private reggimento2 As System.Windows.Forms.RadioButton
	Private brigata2 As System.Windows.Forms.RadioButton
	Private panel2 As System.Windows.Forms.Panel
	Private compagnia As System.Windows.Forms.RadioButton
	Private battaglione As System.Windows.Forms.RadioButton
	Private reggimento As System.Windows.Forms.RadioButton
	Private brigata As System.Windows.Forms.RadioButton
	Private panel1 As System.Windows.Forms.Panel
	Private gruppo_tattico As System.Windows.Forms.CheckBox
	Private artiglieria2 As System.Windows.Forms.CheckBox
	Private groupBox2 As System.Windows.Forms.GroupBox
	Private groupBox1 As System.Windows.Forms.GroupBox
	Private artiglieria As System.Windows.Forms.CheckBox
	Private CheckBox1 As System.Windows.Forms.CheckBox
	Private cboComputer As System.Windows.Forms.ComboBox
	Private timer1 As System.Windows.Forms.Timer
	Private cboPlayer As System.Windows.Forms.ComboBox
	Private calendar As System.Windows.Forms.MonthCalendar
	Private lblPlayer As System.Windows.Forms.Label
	Private lblComputer As System.Windows.Forms.Label
	Private btnNewMission As System.Windows.Forms.Button
	Private btnSettings As System.Windows.Forms.Button
End Class
