''' <summary>
''' A working folder laid out as the program is used: the shipped data files beside it, and copies
''' of the game stand-in from stubs/ that the settings point at.
''' </summary>
Module Stage
    Private ReadOnly BaseFolder As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly StubsFolder As String = Path.GetFullPath(Path.Combine(BaseFolder, "..", "..", "..", "..", "stubs"))

    ''' <summary>
    ''' Each pair of texts replaces the first with the second in the shipped settings.
    ''' </summary>
    Public Sub Create(ByVal ParamArray settings() As String)
        WorkFolder.Create()
        For Each name As String In New String() {"Vehicles.xml", "Squads.xml", "Maps.xml", "Settings.xml", "alarm.wav"}
            File.Copy(Path.Combine(BaseFolder, name), name)
        Next
        CopyFolder(Path.Combine(BaseFolder, "maps"), "maps")
        For Each name As String In New String() {"game", "mission", "save"}
            CopyFolder(Path.Combine(StubsFolder, name), name)
        Next
        Edit("Settings.xml", "../../../../stubs", ".")
        Edit("Settings.xml", settings)
        ' The save is older than the mission, as after a mission the game has not played yet.
        File.SetLastWriteTime(Path.Combine("save", "mission.scn"), Date.Today.AddHours(1))
        File.SetLastWriteTime(Path.Combine("mission", "0.mi"), Date.Today.AddHours(2))
    End Sub

    ''' <summary>
    ''' Each pair of texts replaces the first with the second in the file.
    ''' </summary>
    Public Sub Edit(ByVal filename As String, ByVal ParamArray replacements() As String)
        Dim text As String = File.ReadAllText(filename)
        For i As Integer = 0 To replacements.Length - 1 Step 2
            text = text.Replace(replacements(i), replacements(i + 1))
        Next
        File.WriteAllText(filename, text)
    End Sub

    ''' <summary>
    ''' Opens the program's main window, as My.MyApplication does.
    ''' </summary>
    Public Function OpenMainForm() As MainForm
        Global.fow.My.MyProject.Forms.MainForm = Nothing
        Dim form As MainForm = Global.fow.My.MyProject.Forms.MainForm
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' The 20 tactical group flags of MainForm.newMission, all set.
    ''' </summary>
    Public Function AllFlags() As ArrayList
        Dim flags As New ArrayList
        For i As Integer = 0 To 19
            flags.Add(True)
        Next
        Return flags
    End Function

    Public Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Runs the action and answers the first message box it shows with OK; returns its caption, or
    ''' Nothing when none was shown.
    ''' </summary>
    Public Function AnswerMessageBox(ByVal action As Action) As String
        Dim shown As String = Nothing
        WhenOpened(Function(open) open.GetType().Name = "MessageBoxForm", Sub(open) shown = open.Text, action)
        Return shown
    End Function

    ''' <summary>
    ''' Runs the action; when it opens a window that isIt picks, hands that window to onOpen and
    ''' then closes it.
    ''' </summary>
    Public Sub WhenOpened(ByVal isIt As Func(Of Form, Boolean), ByVal onOpen As Action(Of Form), ByVal action As Action)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       If isIt(open) Then
                                           timer.Stop()
                                           onOpen(open)
                                           open.Close()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        action()
        timer.Stop()
    End Sub

    Private Sub CopyFolder(ByVal source As String, ByVal target As String)
        Directory.CreateDirectory(target)
        For Each name As String In Directory.GetFiles(source)
            File.Copy(name, Path.Combine(target, Path.GetFileName(name)))
        Next
        For Each name As String In Directory.GetDirectories(source)
            CopyFolder(name, Path.Combine(target, Path.GetFileName(name)))
        Next
    End Sub
End Module
