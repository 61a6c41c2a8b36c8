''' <summary>
''' Drives a real MainForm through Stage: each test prepares its files with Stage.Create, opens the
''' form, finds controls by name and sets them as a user would. The tests cover the theatre
''' description shown for a chosen map, settings that survive closing and reopening the form, the
''' settings dialog's folder and fog choices for the next mission, and the earliest date the
''' calendar accepts in a historical campaign. Each form is closed at the end, and the second test
''' relies on that close to store its settings.
''' </summary>
Public Class MainFormTests
    <Fact>
    Public Sub ChoosingATheatreShowsItsPictureAndDescription()
        Stage.Create()
        Dim form As MainForm = Stage.OpenMainForm()

        ' Setting SelectedItem by the map's name is all that is done here; the description and
        ' picture are expected to follow from it.
        Stage.Find(Of ComboBox)(form, "mappe").SelectedItem = "tobruk"

        Dim description As String = Stage.Find(Of TextBox)(form, "desc_mappa_").Text
        ' The description is built from lines joined by CRLF, with a blank line after the terrain
        ' and a heading line before each value.
        Assert.Contains("Desert" & vbCrLf & vbCrLf & "FRONT" & vbCrLf & "North Africa", description)
        Assert.Contains("SEASON" & vbCrLf & "Spring", description)
        Assert.Contains("the wells" & vbCrLf & "the ridge" & vbCrLf & "the fort", description)
        Assert.NotNull(Stage.Find(Of PictureBox)(form, "pictureBox1").Image)
        form.Close()
    End Sub

    <Fact>
    Public Sub SettingsSavedOnCloseAreReadBackAtStart()
        Stage.Create()
        Dim form As MainForm = Stage.OpenMainForm()
        Stage.Find(Of ComboBox)(form, "cboComputer").SelectedIndex = 1
        Stage.Find(Of MonthCalendar)(form, "calendar").SetDate(New Date(1943, 3, 9))
        Stage.Find(Of TextBox)(form, "CaptureTimeAI").Text = "90"
        Stage.Find(Of CheckBox)(form, "bloccamappa").Checked = True
        Stage.Find(Of CheckBox)(form, "fanteria2").Checked = False
        Stage.Find(Of RadioButton)(form, "brigata").Checked = True
        ' Closing the form stores these values; the next OpenMainForm reads them back, and index 1
        ' of cboComputer is expected to show AMERICAN.
        form.Close()

        form = Stage.OpenMainForm()

        Assert.Equal("AMERICAN", Stage.Find(Of ComboBox)(form, "cboComputer").Text)
        Assert.Equal(New Date(1943, 3, 9), Stage.Find(Of MonthCalendar)(form, "calendar").SelectionStart)
        Assert.Equal("90", Stage.Find(Of TextBox)(form, "CaptureTimeAI").Text)
        Assert.True(Stage.Find(Of CheckBox)(form, "bloccamappa").Checked)
        Assert.False(Stage.Find(Of CheckBox)(form, "fanteria2").Checked)
        Assert.True(Stage.Find(Of RadioButton)(form, "brigata").Checked)
        ' Ticking brigata is expected to have cleared compagnia.
        Assert.False(Stage.Find(Of RadioButton)(form, "compagnia").Checked)
        form.Close()
    End Sub

    <Fact>
    Public Sub TheSettingsDialogGivesTheFoldersAndVisibilityOfTheNextMission()
        Stage.Create()
        ' The folder must exist before the mission is written into it, since the dialog's path
        ' .\other points there.
        Directory.CreateDirectory("other")
        Dim form As MainForm = Stage.OpenMainForm()

        ' WhenOpened takes a test for the window, an action to run in it and the trigger that
        ' opens it, so the settings dialog can be filled while it is shown.
        Stage.WhenOpened(Function(open) TypeOf open Is frmSettings,
                         Sub(open)
                             Dim settings As frmSettings = CType(open, frmSettings)
                             settings.txtFolderMission.Text = ".\other"
                             settings.chkFogofWar.Checked = False
                         End Sub,
                         Sub() Stage.Find(Of Button)(form, "btnSettings").PerformClick())
        ' The next mission goes to other\0.mi, and with fog of war unticked it is expected to
        ' contain Fog 0.
        Stage.Find(Of Button)(form, "btnNewMission").PerformClick()

        Assert.Contains(vbTab & "{Fog 0}", File.ReadAllText(Path.Combine("other", "0.mi")))
        form.Close()
    End Sub

    <Theory>
    <InlineData("True", 2, "1941-06-21")>
    <InlineData("True", 1, "1941-12-07")>
    <InlineData("True", 3, "1940-06-01")>
    <InlineData("False", 2, "1940-06-01")>
    Public Sub HistoricalCampaignStartsWhenTheLaterNationEntersTheWar(ByVal historical As String, ByVal computer As Integer, ByVal earliest As String)
        ' The historical setting is switched by replacing its saved text, so the False row runs
        ' with the restriction off.
        Stage.Create("<historical>True", "<historical>" & historical)
        Dim form As MainForm = Stage.OpenMainForm()
        Dim calendar As MonthCalendar = Stage.Find(Of MonthCalendar)(form, "calendar")
        Stage.Find(Of ComboBox)(form, "cboPlayer").SelectedIndex = 0
        Stage.Find(Of ComboBox)(form, "cboComputer").SelectedIndex = computer

        ' Picking 1 June 1940 is expected to move the selection to the row's earliest date; with
        ' computer index 3, or with historical off, it stays on 1 June 1940.
        calendar.SetDate(New Date(1940, 6, 1))

        Assert.Equal(Date.Parse(earliest), calendar.SelectionStart)
        ' MinDate is expected to rise to the earliest date when the selection moved, and otherwise
        ' to stay at 1 September 1939.
        Assert.Equal(If(earliest = "1940-06-01", New Date(1939, 9, 1), Date.Parse(earliest)), calendar.MinDate)
        form.Close()
    End Sub
End Class
