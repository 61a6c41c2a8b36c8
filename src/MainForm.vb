' Sets up the main window for building missions and keeps it in step with the campaign files. The
' constructor reads the vehicle and squad type lists and Settings.xml, then checks that the game,
' mission and save folders hold the expected files and loads the maps through MapManager.
' newMission reads the date and nations from the form, sets region and season on the map manager,
' draws a map, configures a Mission from the stored limits and a 20-entry flag list, and writes
' the mission file and its briefing. The checkbox handlers and btnNewMission_Click copy control
' states into private fields, which newMission reads, and frmMain_FormClosed writes most of them
' back to Settings.xml. A timer watches mission.scn in the save folder and, once its write time
' changes and it can be opened for writing, builds the next mission while keeping the reserves.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports System.IO

''' <summary>
''' Hauptfenster von FoW-DCG
''' </summary>
Partial Class MainForm
	Inherits Form
	
    ''' <summary>
    ''' One generator serves the random army flips, the level draws and the date step in newMission,
    ''' and is also passed to the MapManager constructor, so all of these draw from one sequence.
    ''' </summary>
    Private rand As New System.Random()
    ''' <summary>
    ''' Filled from Vehicles.xml in the constructor, then passed to every new Mission and to both
    ''' players' AddTypes calls.
    ''' </summary>
    Private _vehicletypes As New System.Collections.ArrayList()
    ''' <summary>
    ''' Filled from Squads.xml in the constructor and passed only to the players' AddTypes calls.
    ''' </summary>
    Private _squadtypes As New System.Collections.ArrayList()
    ''' <summary>
    ''' Created at the end of the constructor, after the folders are known. newMission sets Region,
    ''' Season, Bloccamappa and Mappabloccata on it before asking for a random map, and
    ''' MappeSelectedIndexChanged searches its _maps list.
    ''' </summary>
    Private _mapmanager As MapManager
    ''' <summary>
    ''' Replaced by a new Mission on each newMission call, including a call that then stops at the
    ''' manual army check.
    ''' </summary>
    Public mission As Mission
    Public _entitymanager As EntityManager
    ''' <summary>
    ''' Starts from the "date" setting and is replaced by the calendar's selected start date at the
    ''' top of newMission.
    ''' </summary>
    Private _date As DateTime
    ''' <summary>
    ''' Nations are 1-based: each is the combo box's SelectedIndex plus one, and is compared with
    ''' the Player nation constants.
    ''' </summary>
    Private _playernation, _computernation As Integer
    Public _fowfolder As String
    Private _missionfolder, _savefolder As String
    ''' <summary>
    ''' Write time of mission.scn when it was last handled. timer1_Tick compares the file against
    ''' it, so a value that differs from the file starts the next mission.
    ''' </summary>
    Private _lastWrite As DateTime
    ''' <summary>
    ''' _fogofwar comes from the settings file and the settings dialog. AI_attivata is taken from
    ''' CheckBox1's state and copied onto each mission.
    ''' </summary>
    Private _fogofwar, AI_attivata As Boolean
    ''' <summary>
    ''' Flags for the human side. newMission stores them, in this order, at positions 0 to 5 of the
    ''' flag list.
    ''' </summary>
    Private _fanteria, _motorizzata, _meccanizzata, _corazzata, _artiglieria, _aviazione As Boolean
    ''' <summary>
    ''' Flags for the computer side, stored at positions 6 to 11 of the flag list.
    ''' </summary>
    Private _fanteria2, _motorizzata2, _meccanizzata2, _corazzata2, _artiglieria2, _aviazione2 As Boolean
    ''' <summary>
    ''' _gruppo_tattico_casuale switches newMission to random drawing. The other four are the human
    ''' side's level flags at positions 12 to 15.
    ''' </summary>
    Private _gruppo_tattico_casuale, _compagnia, _battaglione, _reggimento, _brigata As Boolean
    ''' <summary>
    ''' Computer side level flags, stored at positions 16 to 19 of the flag list.
    ''' </summary>
    Private _compagnia2, _battaglione2, _reggimento2, _brigata2 As Boolean
    ''' <summary>
    ''' The minimum, maximum, artillery, aerial and infantry values are read once from Settings.xml
    ''' and copied unchanged onto each mission.
    ''' </summary>
    Private _companymin, _companymax, _battalionmin, _battalionmax, _regimentmin, _regimentmax As Integer
    Private _brigademin, _brigademax As Integer
    Private _companyartillery, _battalionartillery, _regimentartillery, _brigadeartillery As Integer
    Private _companyaerial, _battalionaerial, _regimentaerial, _brigadeaerial As Integer
    Private _unitsinfantry As Integer
    ''' <summary>
    ''' Read from settings at start, then read again from the text boxes by btnNewMission_Click,
    ''' where CInt throws on text that is not a number.
    ''' </summary>
    Private _capturetimeuman, _capturetimeai As Integer
    Private _standbyorders, _bloccamappa, _messaggi As Boolean
    ''' <summary>
    ''' Index into _mapmanager._maps of the map last described by MappeSelectedIndexChanged. It
    ''' stays 0 until a combo selection matches a map, and newMission passes it on with the lock
    ''' flag.
    ''' </summary>
    Private _mappabloccata As Integer
    Private _gruppotattico, _fuelammunitions As Boolean
    ''' <summary>
    ''' Read from the "theatremap" setting and used once, in MainFormLoad, to select the combo entry
    ''' after the list is filled. On close the combo's current index is saved under the same key.
    ''' </summary>
    Private _teatromappa As Integer
    Private _storico As Boolean
    ''' <summary>
    ''' Reserves are zeroed for a new campaign, or taken from the mission after the reinforcements
    ''' dialog. entita and umanobj record the mission's entity and objective counts after each
    ''' build.
    ''' </summary>
    Public _fuelreserve, _productionreserve, entita, umanobj As Integer
	
	''' <summary>
	''' Call InitializeComponent
	''' </summary>
    Public Sub New()
		' We call this here to initialize the components defined in 
		' "MainForm.Designer.vb".
		InitializeComponent()


        'Read Vehicle types
        Dim vehfilehandler As New FileHandlerXML("Vehicles.xml")
        ' ReadXML must run before getEntityTypes queries the loaded document. These two reads sit
        ' outside the Try, so their errors do not open the settings dialog.
        vehfilehandler.ReadXML()
        _vehicletypes = vehfilehandler.getEntityTypes("/vehicles/vehicle")

        'Read Squads
        Dim squadfilehandler As New FileHandlerXML("Squads.xml")
        squadfilehandler.ReadXML()
        _squadtypes = squadfilehandler.getEntityTypes("/squads/squad")

        'Read Settings
        Try
            ' All settings are read inside one Try. The first exception from reading, converting
            ' or assigning a value to a control jumps to the Catch, leaves the later fields at
            ' their defaults and opens the settings dialog.
            Dim settingsfilehandler As New FileHandlerXML("Settings.xml")
            settingsfilehandler.ReadXML()
            _fowfolder = settingsfilehandler.getInnerText("settings/fowfolder")
            _missionfolder = settingsfilehandler.getInnerText("settings/missionfolder")
            _savefolder = settingsfilehandler.getInnerText("settings/savefolder")
            _playernation = Convert.ToInt32(settingsfilehandler.getInnerText("settings/playernation"))
            _storico = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/historical"))
            storico.Checked = _storico
            _fuelreserve = Convert.ToInt32(settingsfilehandler.getInnerText("settings/fuelreserve"))
            _productionreserve = Convert.ToInt32(settingsfilehandler.getInnerText("settings/productionreserve"))
            ' The stored 1-based nation becomes a 0-based combo index. A value of 0, or one past
            ' the list, makes the assignment throw and sends control to the Catch.
            cboPlayer.SelectedIndex = _playernation - 1
            _computernation = Convert.ToInt32(settingsfilehandler.getInnerText("settings/computernation"))
            cboComputer.SelectedIndex = _computernation - 1
            ' Convert.ToDateTime parses with the current culture. frmMain_FormClosed writes the
            ' date with ToShortDateString, so the value reads back only while the culture stays
            ' the same.
            _date = Convert.ToDateTime(settingsfilehandler.getInnerText("settings/date"))
            _fogofwar = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/fogofwar"))
            ' Puts the stored date on the calendar before the unit limits are read, so a later
            ' failure in the Try still leaves the calendar set.
            calendar.SetDate(_date)
            _companymin = Convert.ToInt32(settingsfilehandler.getInnerText("settings/companymin"))
            _companymax = Convert.ToInt32(settingsfilehandler.getInnerText("settings/companymax"))
            _battalionmin = Convert.ToInt32(settingsfilehandler.getInnerText("settings/battalionmin"))
            _battalionmax = Convert.ToInt32(settingsfilehandler.getInnerText("settings/battalionmax"))
            _regimentmin = Convert.ToInt32(settingsfilehandler.getInnerText("settings/regimentmin"))
            _regimentmax = Convert.ToInt32(settingsfilehandler.getInnerText("settings/regimentmax"))
            _brigademin = Convert.ToInt32(settingsfilehandler.getInnerText("settings/brigademin"))
            _brigademax = Convert.ToInt32(settingsfilehandler.getInnerText("settings/brigademax"))
            _companyartillery = Convert.ToInt32(settingsfilehandler.getInnerText("settings/companyartillery"))
            _battalionartillery = Convert.ToInt32(settingsfilehandler.getInnerText("settings/battalionartillery"))
            _regimentartillery = Convert.ToInt32(settingsfilehandler.getInnerText("settings/regimentartillery"))
            _brigadeartillery = Convert.ToInt32(settingsfilehandler.getInnerText("settings/brigadeartillery"))
            _companyaerial = Convert.ToInt32(settingsfilehandler.getInnerText("settings/companyaerial"))
            _battalionaerial = Convert.ToInt32(settingsfilehandler.getInnerText("settings/battalionaerial"))
            _regimentaerial = Convert.ToInt32(settingsfilehandler.getInnerText("settings/regimentaerial"))
            _brigadeaerial = Convert.ToInt32(settingsfilehandler.getInnerText("settings/brigadeaerial"))
            _unitsinfantry = Convert.ToInt32(settingsfilehandler.getInnerText("settings/unitsinfantry"))
            _capturetimeuman = Convert.ToInt32(settingsfilehandler.getInnerText("settings/capturetimeuman"))
            _capturetimeai = Convert.ToInt32(settingsfilehandler.getInnerText("settings/capturetimeai"))
            ' The text boxes receive the raw setting strings that were just converted.
            ' btnNewMission_Click parses them again later.
            CaptureTimeUman.Text = settingsfilehandler.getInnerText("settings/capturetimeuman")
            CaptureTimeAI.Text = settingsfilehandler.getInnerText("settings/capturetimeai")
            _gruppotattico = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/gruppotattico"))
            gruppo_tattico.Checked = _gruppotattico
            _fuelammunitions = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/fuelammunitions"))
            ' CheckBox1 shows the "fuelammunitions" value. MainFormLoad and btnNewMission_Click
            ' later read the same box into AI_attivata.
            CheckBox1.Checked = _fuelammunitions
            _standbyorders = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/standbyorders"))
            checkBox2.Checked = _standbyorders
            _messaggi = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/messagereporting"))
            messaggi.Checked = _messaggi
            _bloccamappa = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/maplock"))
            bloccamappa.Checked = _bloccamappa
            ' Only stored here, because the map combo is filled later, in MainFormLoad.
            _teatromappa = Convert.ToInt32(settingsfilehandler.getInnerText("settings/theatremap"))

            ' Level checkboxes for the human side. In manual mode newMission uses these at
            ' positions 12 to 15.
            _compagnia = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/company"))
            compagnia.Checked = _compagnia
            _battaglione = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/battalion"))
            battaglione.Checked = _battaglione
            _reggimento = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/regiment"))
            reggimento.Checked = _reggimento
            _brigata = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/brigade"))
            brigata.Checked = _brigata

            ' Army and support checkboxes for the human side, matching positions 0 to 5 of the
            ' flag list.
            _fanteria = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/infantry"))
            fanteria.Checked = _fanteria
            _motorizzata = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/motorized"))
            motorizzata.Checked = _motorizzata
            _meccanizzata = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/mechanized"))
            meccanizzata.Checked = _meccanizzata
            _corazzata = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/armored"))
            corazzata.Checked = _corazzata
            _artiglieria = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/artillery"))
            artiglieria.Checked = _artiglieria
            _aviazione = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/aerial"))
            aviazione.Checked = _aviazione

            ' Computer side level checkboxes, matching positions 16 to 19.
            _compagnia2 = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/company2"))
            compagnia2.Checked = _compagnia2
            _battaglione2 = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/battalion2"))
            battaglione2.Checked = _battaglione2
            _reggimento2 = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/regiment2"))
            reggimento2.Checked = _reggimento2
            _brigata2 = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/brigade2"))
            brigata2.Checked = _brigata2

            ' Computer side army and support checkboxes, matching positions 6 to 11.
            _fanteria2 = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/infantry2"))
            fanteria2.Checked = _fanteria2
            _motorizzata2 = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/motorized2"))
            motorizzata2.Checked = _motorizzata2
            _meccanizzata2 = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/mechanized2"))
            meccanizzata2.Checked = _meccanizzata2
            _corazzata2 = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/armored2"))
            corazzata2.Checked = _corazzata2
            _artiglieria2 = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/artillery2"))
            artiglieria2.Checked = _artiglieria2
            _aviazione2 = Convert.ToBoolean(settingsfilehandler.getInnerText("settings/aerial2"))
            aviazione2.Checked = _aviazione2

            ' All four files must exist: the save, the mission map, the game's map.pak and 0.mi.
            ' If any one is missing, the dialog opens once, and the paths it returns are not
            ' checked again.
            If Not (File.Exists(_savefolder & "\mission.scn") AndAlso File.Exists(_missionfolder & "\map") AndAlso File.Exists(_fowfolder & "\resource\map.pak") AndAlso File.Exists(_missionfolder & "\0.mi")) Then
                settingsDialog()
            End If
        Catch
            'Öffne Settings-Dialog
            settingsDialog()
        End Try

        'Last write local file Scn e 0.mi
        If File.Exists(_savefolder & "\mission.scn") Then
            ' Seeds the timer's comparison with the current file time, so an existing save does
            ' not start a mission at once. If the file is missing, _lastWrite keeps its default
            ' value, and the first save to appear counts as a change.
            _lastWrite = File.GetLastWriteTime(_savefolder & "\mission.scn")
            ' 0.mi is assumed to exist here; its time is compared with the save's time to tell
            ' whether a battle was fought after the last mission was written.
            Dim _lastWriteMI As DateTime = File.GetLastWriteTime(_missionfolder & "\0.mi")
            ' A save that is as new as 0.mi or newer means the last written mission was played, so
            ' the message is shown.
            If _lastWrite >= _lastWriteMI Then
                MessageBox.Show("The Campaign continue from the last Battle!")
            End If
        End If

        ' The archive path is passed apart from the game folder, and MapManager is built only
        ' after the settings or the dialog have fixed the folders.
        _mapmanager = New MapManager(rand, _missionfolder & "\map", _fowfolder, "\resource\map.pak")
        _mapmanager.LoadMaps()

        'Starte Timer
        timer1.Enabled = True

    End Sub
	
    ''' <summary>
	''' Zeige Settings-Dialog
	''' </summary>
    Public Sub settingsDialog()
        ' The dialog's fields are filled from the current values, and all four are copied back
        ' after ShowDialog returns, whatever button closed it.
        Dim dlgSettings As New frmSettings()
        dlgSettings.txtFolderFow.Text = _fowfolder
        dlgSettings.txtFolderMission.Text = _missionfolder
        dlgSettings.txtFolderSave.Text = _savefolder
        dlgSettings.chkFogofWar.Checked = _fogofwar
        dlgSettings.ShowDialog(Me)
        _fowfolder = dlgSettings.txtFolderFow.Text
        _missionfolder = dlgSettings.txtFolderMission.Text
        _savefolder = dlgSettings.txtFolderSave.Text
        _fogofwar = dlgSettings.chkFogofWar.Checked
    End Sub
	
	''' <summary>
	''' Neue Mission
	''' </summary>
    Public Sub newMission()
        ' Continues the campaign: an existing save may be loaded, the reinforcements dialog is
        ' shown and the reserves are kept. timer1_Tick uses this overload.
        newMission(False)
    End Sub

    ''' <summary>
    ''' With newCampaign True, from the New Mission button, the save is not loaded, both reserves
    ''' are zeroed and no reinforcements dialog appears.
    ''' </summary>
    Public Sub newMission(ByVal newCampaign As Boolean)
        ' Reads the calendar and combo boxes again, so the mission follows what is on screen and
        ' not the values loaded at start.
        _date = calendar.SelectionRange.Start
        _playernation = cboPlayer.SelectedIndex + 1
        _computernation = cboComputer.SelectedIndex + 1

        ' Region rule: a Soviet side means East Front, or Berlin after 24 April 1945. Otherwise it
        ' is North Africa from 25 June 1940 to 10 July 1943 inclusive, and Western Front outside
        ' that range. Example: English against German on 1 June 1942 gives North Africa.
        If _playernation = Player.USSR OrElse _computernation = Player.USSR Then
            If _date > New DateTime(1945, 4, 24) Then
                _mapmanager.Region = MapManager.Berlin
            Else
                _mapmanager.Region = MapManager.EasternEurope
            End If
        Else
            If _date >= New DateTime(1940, 6, 25) And _date <= New DateTime(1943, 7, 10) Then
                _mapmanager.Region = MapManager.NorthAfrica
            Else
                _mapmanager.Region = MapManager.WesternEurope
            End If
        End If

        ' Months 12, 1 and 2 give winter; 3 to 5 spring; 6 to 8 summer; 9 to 11 autumn. Example:
        ' 15 September gives autumn.
        If _date.Month < 3 OrElse _date.Month > 11 Then
            _mapmanager.Season = MapManager.Winter
        ElseIf _date.Month > 2 And _date.Month < 6 Then
            _mapmanager.Season = MapManager.Spring
        ElseIf _date.Month > 5 And _date.Month < 9 Then
            _mapmanager.Season = MapManager.Summer
        Else
            _mapmanager.Season = MapManager.Autumn
        End If
        ' The lock flag and the map index chosen in the combo are handed over before getRandomMap,
        ' which draws using the region and season set just above.
        _mapmanager.Bloccamappa = _bloccamappa
        _mapmanager.Mappabloccata = _mappabloccata
        Dim selectedMap As Map = _mapmanager.getRandomMap()

        ' The mission works on 0.mi in the mission folder, with the drawn map, the date and the
        ' vehicle types.
        mission = New Mission(_missionfolder & "\0.mi", selectedMap, _date, _vehicletypes)
        mission.FogOfWar = _fogofwar
        mission.AI_attivata = AI_attivata

        mission.Companymin = _companymin
        mission.Companymax = _companymax
        mission.Battalionmin = _battalionmin
        mission.Battalionmax = _battalionmax
        mission.Regimentmin = _regimentmin
        mission.Regimentmax = _regimentmax
        mission.Brigademin = _brigademin
        mission.Brigademax = _brigademax
        mission.Companyartillery = _companyartillery
        mission.Battalionartillery = _battalionartillery
        mission.Regimentartillery = _regimentartillery
        mission.Brigadeartillery = _brigadeartillery
        mission.Companyaerial = _companyaerial
        mission.Battalionaerial = _battalionaerial
        mission.Regimentaerial = _regimentaerial
        mission.Brigadeaerial = _brigadeaerial
        mission.Unitsinfantry = _unitsinfantry
        mission.Capturetimeuman = _capturetimeuman
        mission.Capturetimeai = _capturetimeai
        mission.Standbyorders = _standbyorders
        mission.Messaggi = _messaggi

        ' Flag list layout: 0 to 3 human army types, 4 artillery, 5 aerial; 6 to 11 the same for
        ' the computer; 12 to 15 human levels; 16 to 19 computer levels. Example: only infantry
        ' for the human side and armored for the computer gives True at 0 and 9.
        Dim tiposquadre As New ArrayList
        tiposquadre.Add(_fanteria)
        tiposquadre.Add(_motorizzata)
        tiposquadre.Add(_meccanizzata)
        tiposquadre.Add(_corazzata)
        tiposquadre.Add(_artiglieria)
        tiposquadre.Add(_aviazione)

        tiposquadre.Add(_fanteria2)
        tiposquadre.Add(_motorizzata2)
        tiposquadre.Add(_meccanizzata2)
        tiposquadre.Add(_corazzata2)
        tiposquadre.Add(_artiglieria2)
        tiposquadre.Add(_aviazione2)

        tiposquadre.Add(_compagnia)
        tiposquadre.Add(_battaglione)
        tiposquadre.Add(_reggimento)
        tiposquadre.Add(_brigata)
        tiposquadre.Add(_compagnia2)
        tiposquadre.Add(_battaglione2)
        tiposquadre.Add(_reggimento2)
        tiposquadre.Add(_brigata2)
        ' Changes only the list's capacity; the 20 entries and their order stay the same.
        tiposquadre.TrimToSize()

        ' In random mode each army type and each support is a separate coin flip. A side whose
        ' four army flips all fail gets one army type drawn, as manual selection requires one.
        If _gruppo_tattico_casuale Then

            ' Next(2) returns 0 or 1, so each support flag is on with one chance in two.
            Dim artillery As Integer = rand.Next(2)
            Dim aerial As Integer = rand.Next(2)
            Dim flip As Integer

            For ii As Integer = 0 To 3
                flip = (rand.Next(0, 2))
                If flip = 1 Then
                    tiposquadre(ii) = True
                Else
                    tiposquadre(ii) = False
                End If
            Next
            ' Example: flips 0, 0, 0, 0 leave positions 0 to 3 False, and if Next(4) then returns
            ' 2, position 2 alone becomes True.
            If Not (tiposquadre(0) Or tiposquadre(1) Or tiposquadre(2) Or tiposquadre(3)) Then tiposquadre(rand.Next(4)) = True

            If artillery = 1 Then
                tiposquadre(4) = True
            Else
                tiposquadre(4) = False
            End If

            If aerial = 1 Then
                tiposquadre(5) = True
            Else
                tiposquadre(5) = False
            End If

            Dim artillery2 As Integer = rand.Next(2)
            Dim aerial2 As Integer = rand.Next(2)
            Dim flip2 As Integer

            For ii As Integer = 6 To 9
                flip2 = (rand.Next(0, 2))
                If flip2 = 1 Then
                    tiposquadre(ii) = True
                Else
                    tiposquadre(ii) = False
                End If
            Next
            ' The same rescue for the computer side, offset by 6. Example: Next(4) = 1 sets
            ' position 7.
            If Not (tiposquadre(6) Or tiposquadre(7) Or tiposquadre(8) Or tiposquadre(9)) Then tiposquadre(6 + rand.Next(4)) = True

            If artillery2 = 1 Then
                tiposquadre(10) = True
            Else
                tiposquadre(10) = False
            End If

            If aerial2 = 1 Then
                tiposquadre(11) = True
            Else
                tiposquadre(11) = False
            End If

            Dim level As Integer
            ' Next(12, 16) gives 12 to 15, so exactly one human level is True. Example: 14 sets
            ' position 14 and clears 12, 13 and 15.
            level = rand.Next(12, 16)
            For ii As Integer = 12 To 15
                If ii = level Then
                    tiposquadre(ii) = True
                Else
                    tiposquadre(ii) = False
                End If
            Next
            Dim level2 As Integer
            ' Next(16, 20) gives 16 to 19, so exactly one computer level is set in the same way.
            level2 = rand.Next(16, 20)
            For ii As Integer = 16 To 19
                If ii = level2 Then
                    tiposquadre(ii) = True
                Else
                    tiposquadre(ii) = False
                End If
            Next
        Else
            ' Manual mode checks only the army types. Levels and supports may all be False and
            ' still pass. Exit Sub leaves the new mission unwritten.
            If tiposquadre(0) = False And tiposquadre(1) = False And tiposquadre(2) = False And tiposquadre(3) = False Then
                MessageBox.Show("Select a type of Army" & Chr(13) & "(Infantry, Motorized, Mechanized, Armored)", "Army selection for Uman", MessageBoxButtons.OK)
                Exit Sub
            End If
            If tiposquadre(6) = False And tiposquadre(7) = False And tiposquadre(8) = False And tiposquadre(9) = False Then
                MessageBox.Show("Select a type of Army" & Chr(13) & "(Infantry, Motorized, Mechanized, Armored)", "Army selection for AI", MessageBoxButtons.OK)
                Exit Sub
            End If
        End If

        ' Player 1 takes the human nation and player 2 the computer nation. Both receive the whole
        ' 20-entry list and the same type lists and date.
        Dim player_1 As Player = mission.AddPlayer(1, _playernation)
        player_1.AddTypes(_vehicletypes, _squadtypes, _date, tiposquadre)
        Dim player_2 As Player = mission.AddPlayer(2, _computernation)
        player_2.AddTypes(_vehicletypes, _squadtypes, _date, tiposquadre)


        Dim savedGame As Save = Nothing
        ' The save is read against the new mission only when continuing a campaign and the file
        ' exists, before units are added.
        If File.Exists(_savefolder & "\mission.scn") AndAlso Not (newCampaign) Then
            savedGame = New Save(_savefolder & "\mission.scn", mission)
        End If

        '#########################Tattica################################
        player_1.Tactics = selectedMap.rand.Next(5)
        ' Next(5) gives tactics 0 to 4, and player 2 redraws until it differs from player 1.
        ' Example: 3 and 3 force a redraw, and 3 and 1 end the loop.
        player_2.Tactics = selectedMap.rand.Next(5)
        While player_1.Tactics = player_2.Tactics
            player_2.Tactics = selectedMap.rand.Next(5)
        End While
        '################################################################

        'Add forces to Player based on Front and date
        mission.AddNewUnits(tiposquadre)
        umanobj = mission._objectives.Count

        ' A new campaign zeroes the reserves on both the mission and the form. Otherwise the
        ' dialog may change the mission's reserves, and they are copied back afterwards.
        If newCampaign Then
            mission.fuelreserve = 0
            mission.productionreserve = 0
            _fuelreserve = 0
            _productionreserve = 0
        Else
            mostraRinforzi()
        End If

        ' The briefing path goes through a mods folder named by the window's own Text. It is set
        ' on the mission only if the file exists there.
        Dim localizedBriefingFilename As String = _fowfolder & "\mods" _
            & "\" & Text & "\localization\mission\single\3\0-0-training.lng"
        If File.Exists(localizedBriefingFilename) Then
            mission.LocalizedBriefingFilename = localizedBriefingFilename
        End If
        ' The mission file is written first, and the briefing then receives both tactics.
        mission.WriteMission()
        mission.WriteLocalizedBriefing(player_1.Tactics, player_2.Tactics)

        ' Next(2, 6) moves the calendar forward 2 to 5 days for the next battle. Example: 1 June
        ' 1942 plus 3 gives 4 June. A date past MaxDate is not applied.
        Dim newDate As DateTime = _date.AddDays(rand.Next(2, 6))
        If newDate <= calendar.MaxDate Then
            calendar.SetDate(newDate)
            calendar.Refresh()
        End If

        ' Count of entities after units were added, kept on the form.
        entita = mission._entitymanager._entities.Count

        ' Shows the map's Plan name without its extension. Plan must contain a dot, since Remove
        ' throws when LastIndexOf returns -1.
        Dim indice As Integer = selectedMap.Plan.LastIndexOf(".")
        mappe.Text = selectedMap.Plan.Remove(indice)
        order_batt_.Text = mission.Ordine_di_batt
        ' alarm.wav is resolved from the working folder and plays in the background, so the method
        ' returns at once.
        My.Computer.Audio.Play("alarm.wav", AudioPlayMode.Background)
    End Sub

    ''' <summary>
    ''' Aktive Datumsgrenzen abhängig der Nationen
    ''' </summary>
    Private Sub CheckEntryDates()
        ' The calendar's selected start date is compared, not _date, so the check works on what
        ' the user just picked.
        Dim datum As DateTime = calendar.SelectionRange.Start
        Dim start1939 As New DateTime(1939, 9, 1)
        Dim frankreich As New DateTime(1940, 5, 10)
        Dim usssr As New DateTime(1941, 6, 21)
        Dim usa As New DateTime(1941, 12, 7)
        ' Mono raises DateChanged when a new MinDate moves the selection, which would run this
        ' again on the moved date and put MinDate back, so the handler is detached meanwhile.
        RemoveHandler calendar.DateChanged, AddressOf calendar_DateChanged
        ' The first matching nation rule wins, in the order UK, USA, USSR, Germany, and a rule
        ' matches only while the date is before its threshold. Example: UK against Germany on 1
        ' January 1940 sets MinDate to 10 May 1940. USA against Germany on 1 March 1942 matches
        ' nothing and falls back to 1 September 1939.
        If _storico Then
            If (_playernation = Player.UK OrElse _computernation = Player.UK) AndAlso datum.CompareTo(frankreich) < 0 Then
                calendar.MinDate = frankreich
            ElseIf (_playernation = Player.USA OrElse _computernation = Player.USA) AndAlso datum.CompareTo(usa) < 0 Then
                calendar.MinDate = usa
            ElseIf (_playernation = Player.USSR OrElse _computernation = Player.USSR) AndAlso datum.CompareTo(usssr) < 0 Then
                calendar.MinDate = usssr
            ElseIf (_playernation = Player.Germany OrElse _computernation = Player.Germany) AndAlso datum.CompareTo(start1939) < 0 Then
                calendar.MinDate = start1939
            Else
                calendar.MinDate = start1939
            End If
        Else
            calendar.MinDate = start1939
        End If
        AddHandler calendar.DateChanged, AddressOf calendar_DateChanged
    End Sub

    ''' <summary>
    ''' Mostra reinforcements
    ''' </summary>
    Private Sub mostraRinforzi()
        ' Modal dialog on the current mission. Any reserve change it makes on the mission is
        ' copied into the form's fields after it closes.
        Dim frm As New reinforcements(mission)
        frm.ShowDialog()

        _fuelreserve = mission.fuelreserve
        _productionreserve = mission.productionreserve
    End Sub

	#Region "Event Handler for Controls"

    ''' <summary>
    ''' Each date change checks the calendar's minimum date again against the nations.
    ''' </summary>
    Public Sub calendar_DateChanged(ByVal sender As Object, ByVal e As DateRangeEventArgs)
        CheckEntryDates()
    End Sub
	
	
    ''' <summary>
    ''' Updates the 1-based nation at once, so CheckEntryDates sees the new side before newMission
    ''' runs.
    ''' </summary>
    Public Sub cboPlayerSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        _playernation = cboPlayer.SelectedIndex + 1
        CheckEntryDates()
    End Sub
	
	
    ''' <summary>
    ''' Same as for the player combo, for the computer nation.
    ''' </summary>
    Public Sub cboComputerSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        _computernation = cboComputer.SelectedIndex + 1
        CheckEntryDates()
    End Sub
	
	
    Public Sub LblPlayerClick(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
	
	
    Public Sub LblComputerClick(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
	
	
    ''' <summary>
    ''' The folders chosen here take effect for the next mission build and are saved on close. The
    ''' map manager keeps the paths it was built with.
    ''' </summary>
    Public Sub btnSettings_Click(ByVal sender As Object, ByVal e As EventArgs)
        settingsDialog()
    End Sub
	
	
    ''' <summary>
    ''' Copies every control into its field before building, because newMission reads the fields and
    ''' not the controls. Then it always starts a new campaign.
    ''' </summary>
    Public Sub btnNewMission_Click(ByVal sender As Object, ByVal e As EventArgs)
        AI_attivata = CheckBox1.Checked
        _fanteria = fanteria.Checked
        _motorizzata = motorizzata.Checked
        _meccanizzata = meccanizzata.Checked
        _corazzata = corazzata.Checked
        _artiglieria = artiglieria.Checked
        _aviazione = aviazione.Checked
        _fanteria2 = fanteria2.Checked
        _motorizzata2 = motorizzata2.Checked
        _meccanizzata2 = meccanizzata2.Checked
        _corazzata2 = corazzata2.Checked
        _artiglieria2 = artiglieria2.Checked
        _aviazione2 = aviazione2.Checked
        _gruppo_tattico_casuale = gruppo_tattico.Checked
        _compagnia = compagnia.Checked
        _battaglione = battaglione.Checked
        _reggimento = reggimento.Checked
        _brigata = brigata.Checked
        _compagnia2 = compagnia2.Checked
        _battaglione2 = battaglione2.Checked
        _reggimento2 = reggimento2.Checked
        _brigata2 = brigata2.Checked
        ' CInt throws on empty or non-numeric text, and the exception stops the click before
        ' newMission runs.
        _capturetimeuman = CInt(CaptureTimeUman.Text)
        _capturetimeai = CInt(CaptureTimeAI.Text)
        _standbyorders = checkBox2.Checked
        _bloccamappa = bloccamappa.Checked
        _messaggi = messaggi.Checked
        newMission(True)
    End Sub
	
	
    ''' <summary>
    ''' Writes most settings back under the keys the constructor reads. The unit limits are not
    ''' written here.
    ''' </summary>
    Public Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        Dim xmlFile As New FileHandlerXML("Settings.xml")

        xmlFile.WriteXML("settings/fowfolder", _fowfolder)
        xmlFile.WriteXML("settings/missionfolder", _missionfolder)
        xmlFile.WriteXML("settings/savefolder", _savefolder)
        ' Adds one to the combo index, undoing the minus one applied when the setting is loaded.
        xmlFile.WriteXML("settings/playernation", (cboPlayer.SelectedIndex + 1).ToString())
        xmlFile.WriteXML("settings/computernation", (cboComputer.SelectedIndex + 1).ToString())
        ' Short date in the current culture, which the constructor parses again with
        ' Convert.ToDateTime.
        xmlFile.WriteXML("settings/date", calendar.SelectionRange.Start.ToShortDateString())
        xmlFile.WriteXML("settings/fogofwar", _fogofwar.ToString())
        xmlFile.WriteXML("settings/capturetimeuman", CaptureTimeUman.Text)
        xmlFile.WriteXML("settings/capturetimeai", CaptureTimeAI.Text)
        xmlFile.WriteXML("settings/gruppotattico", gruppo_tattico.Checked)
        xmlFile.WriteXML("settings/fuelammunitions", CheckBox1.Checked)
        xmlFile.WriteXML("settings/standbyorders", checkBox2.Checked)
        xmlFile.WriteXML("settings/messagereporting", messaggi.Checked)
        xmlFile.WriteXML("settings/maplock", bloccamappa.Checked)
        ' Stores the combo's index, which is -1 if no map is selected. MainFormLoad puts it back
        ' into SelectedIndex.
        xmlFile.WriteXML("settings/theatremap", mappe.SelectedIndex)
        xmlFile.WriteXML("settings/historical", storico.Checked)
        ' Stores the reserves as they stood after the last mission or reinforcements dialog.
        xmlFile.WriteXML("settings/fuelreserve", _fuelreserve)
        xmlFile.WriteXML("settings/productionreserve", _productionreserve)

        xmlFile.WriteXML("settings/company", compagnia.Checked)
        xmlFile.WriteXML("settings/battalion", battaglione.Checked)
        xmlFile.WriteXML("settings/regiment", reggimento.Checked)
        xmlFile.WriteXML("settings/brigade", brigata.Checked)
        xmlFile.WriteXML("settings/infantry", fanteria.Checked)
        xmlFile.WriteXML("settings/motorized", motorizzata.Checked)
        xmlFile.WriteXML("settings/mechanized", meccanizzata.Checked)
        xmlFile.WriteXML("settings/armored", corazzata.Checked)
        xmlFile.WriteXML("settings/artillery", artiglieria.Checked)
        xmlFile.WriteXML("settings/aerial", aviazione.Checked)

        xmlFile.WriteXML("settings/company2", compagnia2.Checked)
        xmlFile.WriteXML("settings/battalion2", battaglione2.Checked)
        xmlFile.WriteXML("settings/regiment2", reggimento2.Checked)
        xmlFile.WriteXML("settings/brigade2", brigata2.Checked)
        xmlFile.WriteXML("settings/infantry2", fanteria2.Checked)
        xmlFile.WriteXML("settings/motorized2", motorizzata2.Checked)
        xmlFile.WriteXML("settings/mechanized2", meccanizzata2.Checked)
        xmlFile.WriteXML("settings/armored2", corazzata2.Checked)
        xmlFile.WriteXML("settings/artillery2", artiglieria2.Checked)
        xmlFile.WriteXML("settings/aerial2", aviazione2.Checked)
    End Sub
	
	
    Public Sub MainFormLoad(ByVal sender As Object, ByVal e As EventArgs)
        ' Lists .\maps relative to the working folder and keeps only the file names without their
        ' extensions. Example: "maps\Kursk.jpg" becomes "Kursk".
        Dim maps As Array = System.IO.Directory.GetFiles(".\maps")
        Dim i_cont As Integer
        For i As Integer = 0 To maps.Length - 1
            maps(i) = Path.GetFileName(maps(i))
        Next
        For i As Integer = 0 To maps.Length - 1
            i_cont = maps(i).LastIndexOf(".")
            ' The test i_cont > 0 keeps a name that starts with its only dot unchanged, instead of
            ' cutting it to nothing.
            If i_cont > 0 Then maps(i) = maps(i).Remove(i_cont)
        Next
        mappe.Items.AddRange(maps)
        ' An index from settings that is at or past the item count throws
        ' ArgumentOutOfRangeException here.
        mappe.SelectedIndex = _teatromappa

        ' Fields take the states the constructor put on the controls, so newMission sees them even
        ' if no checkbox event has fired yet.
        AI_attivata = CheckBox1.Checked
        _fanteria = fanteria.Checked
        _motorizzata = motorizzata.Checked
        _meccanizzata = meccanizzata.Checked
        _corazzata = corazzata.Checked
        _artiglieria = artiglieria.Checked
        _aviazione = aviazione.Checked

        _fanteria2 = fanteria2.Checked
        _motorizzata2 = motorizzata2.Checked
        _meccanizzata2 = meccanizzata2.Checked
        _corazzata2 = corazzata2.Checked
        _artiglieria2 = artiglieria2.Checked
        _aviazione2 = aviazione2.Checked

        _gruppo_tattico_casuale = gruppo_tattico.Checked
        _compagnia = compagnia.Checked
        _battaglione = battaglione.Checked
        _reggimento = reggimento.Checked
        _brigata = brigata.Checked
        _compagnia2 = compagnia2.Checked
        _battaglione2 = battaglione2.Checked
        _reggimento2 = reggimento2.Checked
        _brigata2 = brigata2.Checked
        _bloccamappa = bloccamappa.Checked
        _messaggi = messaggi.Checked
        _storico = storico.Checked

    End Sub
	
	
    Public Sub CheckBox1CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' sender.checked is late-bound on Object, which compiles only with Option Strict Off and
        ' is resolved at run time.
        AI_attivata = sender.checked
    End Sub
	
	
    Public Sub FanteriaCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        
    End Sub
	
	
    Public Sub MotorizzataCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        
    End Sub
	
	
    Public Sub MeccanizzataCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        
    End Sub
	
	
    Public Sub CorazzataCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        
    End Sub
	
	
    Public Sub artiglieriaCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _artiglieria = sender.checked
    End Sub
	
	
    Public Sub Fanteria2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        
    End Sub
	
	
    Public Sub Motorizzata2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        
    End Sub
	
	
    Public Sub Meccanizzata2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        
    End Sub
	
	
    Public Sub Corazzata2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        
    End Sub
	
	
    Public Sub Artiglieria2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _artiglieria2 = sender.checked
    End Sub
	
	
    ''' <summary>
    ''' Random mode disables both manual group boxes. newMission then overwrites flags 0 to 19 with
    ''' random draws, whatever the boxes show.
    ''' </summary>
    Public Sub Gruppo_tatticoCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _gruppo_tattico_casuale = sender.checked
        If sender.checked Then
            groupBox1.Enabled = False
            groupBox2.Enabled = False
        Else
            groupBox1.Enabled = True
            groupBox2.Enabled = True
        End If
    End Sub
	
	
    Public Sub CompagniaCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _compagnia = sender.checked
    End Sub
	
	
    Public Sub BattaglioneCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _battaglione = sender.checked
    End Sub
	
	
    Public Sub ReggimentoCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _reggimento = sender.checked
    End Sub
	
	
    Public Sub BrigataCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _brigata = sender.checked
    End Sub
	
	
    Public Sub Compagnia2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _compagnia2 = sender.checked
    End Sub
	
	
    Public Sub Battaglione2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _battaglione2 = sender.checked
    End Sub
	
	
    Public Sub Reggimento2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _reggimento2 = sender.checked
    End Sub
	
	
    Public Sub Brigata2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _brigata2 = sender.checked
    End Sub
	
	
    Public Sub AviazioneCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _aviazione = sender.checked
    End Sub
	
	
    Public Sub Aviazione2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _aviazione2 = sender.checked
    End Sub
	
	
    Public Sub InfantryCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _fanteria = sender.checked
    End Sub
	
	
    Public Sub MotorizedCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _motorizzata = sender.checked
    End Sub
	
	
    Public Sub MechanizedCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _meccanizzata = sender.checked
    End Sub
	
	
    Public Sub ArmoredCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _corazzata = sender.checked
    End Sub
	
	
    Public Sub Infantry2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _fanteria2 = sender.checked
    End Sub
	
	
    Public Sub Motorized2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _motorizzata2 = sender.checked
    End Sub
	
	
    Public Sub Mechanized2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _meccanizzata2 = sender.checked
    End Sub
	
	
    Public Sub Armored2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _corazzata2 = sender.checked
    End Sub
	
	
    Public Sub CheckBox2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _standbyorders = sender.checked
    End Sub
	
	
    Public Sub BloccamappaCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _bloccamappa = sender.checked
    End Sub
	
	
    Public Sub MessaggiCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        _messaggi = sender.checked
    End Sub

	#End Region
	
	
    Public Sub timer1_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim sFilename As String = _savefolder & "\mission.scn"
        Dim lastWriteSCN As DateTime
        ' Nothing happens while no save exists, and the next tick checks again.
        If Not File.Exists(sFilename) Then Exit Sub

        lastWriteSCN = File.GetLastWriteTime(_savefolder & "\mission.scn")
        ' A change is seen when the long time-of-day strings differ. Example: a stored 14:03:07
        ' and a file time of 14:05:12 differ.
        If Not _lastWrite.ToLongTimeString.Equals(lastWriteSCN.ToLongTimeString) Then
            ' The timer is stopped while working, so newMission's modal dialogs cannot be entered
            ' again by later ticks.
            timer1.Enabled = False

            Dim fs As Boolean = False

            Try
                ' Opening for writing succeeds only when no other process holds the file locked.
                ' The stream is closed at once and nothing is written.
                File.OpenWrite(sFilename).Close()
                fs = True

            Catch
            End Try

            If fs Then
                ' Datei nicht mehr aktiv, also Kampagne fortsetzen.
                newMission()
                ' _lastWrite is updated only after a successful build. While the file stays
                ' locked, each tick tries again.
                _lastWrite = lastWriteSCN
            End If

            timer1.Enabled = True
        End If
    End Sub
	
	
    Public Sub MappeSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Loads maps\<name>.jpg for the preview. The name is the combo text, so it must match a
        ' file listed by MainFormLoad.
        pictureBox1.Image = Image.FromFile(Path.Combine("maps", sender.Text + ".jpg"))

        Dim stringaTerrain As String
        For i As Integer = 0 To _mapmanager._maps.Count - 1
            ' Takes the first map whose plan equals the name plus ".jpg". With no match, neither
            ' the description nor _mappabloccata changes.
            If _mapmanager._maps.Item(i).plan = sender.text + ".jpg" Then
                Dim jj As Integer
                stringaTerrain = ""
                stringaTerrain &= "TERRAIN" & vbCrLf

                ' Categories 1 to 4 have names, and any other value is shown as Desert. Region and
                ' season use the same pattern, so any unmatched value shows as Berlin or Autumn.
                If _mapmanager._maps.Item(i).category = 1 Then
                    stringaTerrain &= "Beach" & vbCrLf
                ElseIf _mapmanager._maps.Item(i).category = 2 Then
                    stringaTerrain &= "River\Lake" & vbCrLf
                ElseIf _mapmanager._maps.Item(i).category = 3 Then
                    stringaTerrain &= "Urban" & vbCrLf
                ElseIf _mapmanager._maps.Item(i).category = 4 Then
                    stringaTerrain &= "Rural" & vbCrLf
                Else
                    stringaTerrain &= "Desert" & vbCrLf
                End If

                stringaTerrain &= vbCrLf & "FRONT" & vbCrLf
                If _mapmanager._maps.Item(i).region = MapManager.WesternEurope Then
                    stringaTerrain &= "Western Front" & vbCrLf
                ElseIf _mapmanager._maps.Item(i).region = MapManager.EasternEurope Then
                    stringaTerrain &= "East Front" & vbCrLf
                ElseIf _mapmanager._maps.Item(i).region = MapManager.NorthAfrica Then
                    stringaTerrain &= "North Africa" & vbCrLf
                Else
                    stringaTerrain &= "Berlin" & vbCrLf
                End If

                stringaTerrain &= vbCrLf & "SEASON" & vbCrLf
                If _mapmanager._maps.Item(i).season = MapManager.Winter Then
                    stringaTerrain &= "Winter" & vbCrLf
                ElseIf _mapmanager._maps.Item(i).season = MapManager.Spring Then
                    stringaTerrain &= "Spring" & vbCrLf
                ElseIf _mapmanager._maps.Item(i).season = MapManager.Summer Then
                    stringaTerrain &= "Summer" & vbCrLf
                Else
                    stringaTerrain &= "Autumn" & vbCrLf
                End If

                ' Objectives are listed one per line, and the heading appears only when there is
                ' at least one.
                If _mapmanager._maps.Item(i).objectives.count > 0 Then
                    stringaTerrain &= vbCrLf & "OBJECTIVES" & vbCrLf
                    For jj = 0 To (_mapmanager._maps.Item(i).objectives.count - 1)
                        stringaTerrain += _mapmanager._maps.Item(i).objectives.item(jj).description + Chr(13) + Chr(10)
                    Next
                End If
                desc_mappa_.Text = stringaTerrain
                ' The index found here is what newMission gives to the map manager as
                ' Mappabloccata.
                _mappabloccata = i
                Exit For
            End If
        Next
    End Sub
	
	
    Public Sub StoricoCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If sender.Checked Then
            If _playernation = Player.UK Or _computernation = Player.UK Then
            ElseIf _playernation = Player.USA Or _computernation = Player.USA Then
            ElseIf _playernation = Player.USSR Or _computernation = Player.USSR Then
            ElseIf _playernation = Player.Germany Or _computernation = Player.Germany Then
            End If
        End If
    End Sub
	
	
    Public Sub PictureBox1Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        
    End Sub
End Class
