Imports Xunit

''' <summary>
''' Runs the main form as the program does, with its own Settings.ini and FileNames.ini
''' </summary>
Public Class FormTests
    ''' <summary>The folder where the program looks for its settings</summary>
    Private ReadOnly Folder As String = Path.GetDirectoryName(GetType(frmMain).Assembly.Location) & "/"
    ''' <summary>A new folder with two scripts, record and explorer.exe, that append their name and arguments to its log</summary>
    Private ReadOnly Work As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName & "/"
    ''' <summary>The texts of the message boxes met, in order</summary>
    Private ReadOnly Boxes As New List(Of String)

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own Work folder and log.
    ''' Each script appends the path it was started by and its arguments ("$0 $*") to Work/log, and
    ''' WaitForExit keeps chmod from racing the first start of a script.
    ''' </summary>
    Sub New()
        For Each Name In {"record", "explorer.exe"}
            File.WriteAllText(Work & Name, "#!/bin/sh" & vbLf & "echo ""$0 $*"" >> " & Work & "log" & vbLf)
            Process.Start("chmod", "+x " & Work & Name).WaitForExit()
        Next
    End Sub

    ''' <summary>
    ''' Writes the shipped Settings.ini with short intervals and the given lines changed, and
    ''' FileNames.ini with the given lines
    ''' </summary>
    Private Sub WriteFiles(ByVal Programs As String, ByVal ParamArray Changes() As String)
        Dim Lines() As String = File.ReadAllLines("Settings.ini")
        For Each Change As String In {"009DelayInterval=10", "010RunInterval=100"}.Concat(Changes)
            Lines(CInt(Change.Substring(0, 3))) = Change
        Next
        ' Both files go into Folder, where the program looks for them, so the next start reads
        ' these lines.
        File.WriteAllLines(Folder & "Settings.ini", Lines)
        File.WriteAllText(Folder & "FileNames.ini", Programs)
    End Sub

    ''' <summary>
    ''' Runs the default frmMain as the main form until it closes, answering each message box
    ''' with Answer, for 20 s at most; Started, if given, is called once the form is loaded
    ''' </summary>
    Private Function RunForm(ByVal Args() As String, Optional ByVal Answer As DialogResult = DialogResult.No, Optional ByVal Started As Action(Of frmMain) = Nothing) As frmMain
        Dim Form As frmMain = Nothing
        ' The form runs on its own STA thread because WinForms forms and message boxes need one. A
        ' background thread cannot keep the test process alive if the form never closes.
        Dim T As New Threading.Thread(
            Sub()
                Form = Global.StartUp.My.MyProject.Forms.frmMain
                Form.Args = Args
                ' The timer is created on the form's thread, so its ticks run in that thread's
                ' message loop, including the loop of a modal message box. Every 20 ms it records
                ' each visible box's text, read by reflection from its private field, then sets
                ' DialogResult, which closes the box.
                Dim Answerer As New Timer With {.Interval = 20, .Enabled = True}
                AddHandler Answerer.Tick, Sub()
                                              For Each Box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                                  If Box.GetType().Name = "MessageBoxForm" AndAlso Box.Visible Then
                                                      Boxes.Add(CStr(Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box)))
                                                      Box.DialogResult = Answer
                                                  End If
                                              Next
                                          End Sub
                ' Shown is raised once the form is displayed, so Started reads properties as the
                ' user would see them and can click buttons while the form runs.
                If Started IsNot Nothing Then AddHandler Form.Shown, Sub() Started(Form)
                Call New Global.StartUp.My.MyApplication().Run(Args)
                Answerer.Dispose()
            End Sub)
        T.SetApartmentState(Threading.ApartmentState.STA)
        T.IsBackground = True
        T.Start()
        ' The form gets 20000 ms; a form still open after that fails the test instead of hanging
        ' it.
        Assert.True(T.Join(20000), "The form did not close")
        Return Form
    End Function

    ''' <summary>Runs a normal start, with no arguments</summary>
    Private Function Start(Optional ByVal Answer As DialogResult = DialogResult.No, Optional ByVal Started As Action(Of frmMain) = Nothing) As frmMain
        Return RunForm({"StartUp.exe"}, Answer, Started)
    End Function

    ''' <summary>The lines of the log, once the programs started have written them</summary>
    Private Function Log() As String()
        ' The programs are started without waiting for them, so the pause gives the scripts time
        ' to write. With no log file, nothing was started and the result is empty.
        Threading.Thread.Sleep(500)
        Return If(File.Exists(Work & "log"), File.ReadAllLines(Work & "log"), {})
    End Function

    <Fact>
    Sub StartsEachListedProgramThenCloses()
        ' Each line is name|path|arguments; "b c" reaches the script as two arguments and comes
        ' back joined by a space.
        Dim List = $"one|{Work}record|a{vbLf}two|{Work}record|b c"
        WriteFiles(List)
        Assert.Equal(List, Start().txtPrograms.Text)
        Assert.Equal({Work & "record a", Work & "record b c"}, Log())
        Assert.Empty(Boxes)
    End Sub

    <Fact>
    Sub EmptyListClosesAtOnce()
        WriteFiles("")
        ' An empty list leaves the progress bar at 1, the same value checked when StartUp is
        ' False.
        Assert.Equal(1, Start().pb.Value)
    End Sub

    <Fact>
    Sub GoNowSkipsTheDelay()
        WriteFiles($"one|{Work}record|a", "009DelayInterval=1000")
        ' With a 1000 ms delay, the program has started by the time Log reads, once cmdGoNow is
        ' clicked on Shown.
        Start(Started:=Sub(Form) Form.cmdGoNow.PerformClick())
        Assert.Equal({Work & "record a"}, Log())
    End Sub

    <Fact>
    Sub FolderOpensTheProgramsFolderWithExplorer()
        ' The separator is ":", so the explorer.exe script in Work is found before any other.
        Environment.SetEnvironmentVariable("PATH", Work & ":" & Environment.GetEnvironmentVariable("PATH"))
        WriteFiles("one|/bin/true|")
        Start(Started:=Sub(Form) Form.cmdFolder.PerformClick())
        Assert.Equal({Work & "explorer.exe " & Folder.TrimEnd("/"c)}, Log())
    End Sub

    <Fact>
    Sub OutOfStartupClosesAtOnceAndStartsNothing()
        WriteFiles($"one|{Work}record|a", "007StartUp=False")
        Assert.Equal(1, Start().pb.Value)
        Assert.Empty(Log())
    End Sub

    <Fact>
    Sub OtherVersionAsksWhetherToStop()
        ' Boxes gathers texts over all three runs, so the count of 2 covers them together.
        WriteFiles($"one|{Work}record|a", "011Version=0.9")
        Start(DialogResult.No)
        Start(DialogResult.Yes)
        Start(DialogResult.No)
        Assert.Equal(2, Boxes.Count)
        Assert.Equal({Work & "record a"}, Log())
    End Sub

    <Fact>
    Sub AdminViewShowsTheListAndCounts()
        WriteFiles($"one|/bin/true|{vbLf}two|/bin/true|", "008Authentication=ADMIN")
        Dim Width = 0, Shown = False
        Start(Started:=Sub(Form)
                           Width = Form.Width
                           Shown = Form.txtPrograms.Visible
                       End Sub)
        Assert.Equal(1071, Width)
        Assert.True(Shown)
        Assert.Equal({"run=True", "txtPrograms.Lines.Length = 2", "Files.Count = 2"}, Boxes)
    End Sub

    <Fact>
    Sub HiddenKeepsTheWindowInvisible()
        ' InTaskbar starts at Hidden and Opacity at -1, so the assertions fail if Started never
        ' ran.
        For Each Hidden In {True, False}
            WriteFiles("", "012Hidden=" & Hidden)
            Dim Opacity = -1.0, InTaskbar = Hidden
            Start(Started:=Sub(Form)
                               Opacity = Form.Opacity
                               InTaskbar = Form.ShowInTaskbar
                           End Sub)
            Assert.Equal(If(Hidden, 0, 1), Opacity)
            Assert.Equal(Not Hidden, InTaskbar)
        Next
    End Sub

    <Fact>
    Sub FaultyLinesFollowOnError()
        ' ReadMember is called directly on a form that is never shown. With "ResumeNext", a line
        ' with no third field leaves the arguments as Nothing; with "Stop", the index error
        ' propagates.
        Dim Program As New clsPrograms
        Program.ReadMember("one|/bin/true", New frmMain With {.OnError = "ResumeNext"})
        Assert.Equal("/bin/true", Program.FileLocation)
        Assert.Null(Program.FileArguements)
        Assert.Throws(Of IndexOutOfRangeException)(Sub() Program.ReadMember("one", New frmMain With {.OnError = "Stop"}))
        WriteFiles($"two|{Work}record|a{vbLf}one", "013OnError=GoTo")
        Start(DialogResult.Yes)
        Assert.Empty(Log())
        Assert.Equal("007StartUp=False", File.ReadAllLines(Folder & "Settings.ini")(7))
    End Sub

    <Fact>
    Sub ProgramThatCannotStartIsReported()
        WriteFiles($"one|/nowhere/prog|x y{vbLf}two")
        Start(DialogResult.Yes)
        Assert.Equal("Cannot find the specified file: /nowhere/prog with arguments: x y", Boxes(0))
        Assert.StartsWith("A critical error", Boxes(1))
        Assert.Equal("007StartUp=False", File.ReadAllLines(Folder & "Settings.ini")(7))
    End Sub

    <Fact>
    Sub CommandLineStartsEachPairAndExits()
        ' The arguments after the program name are taken in pairs. "rec*" resolves to the record
        ' script. "/nowhere/pro?" matches nothing and stays unchanged. The pair with "none" and
        ' the trailing path with no partner both start the script with no arguments, which shows
        ' in the log as "record " with a space.
        RunForm({"StartUp.exe", Work & "rec*", "one two", "/nowhere/pro?", "x", Work & "record", "none", Work & "record"})
        Assert.Equal({Work & "record one two", Work & "record ", Work & "record "}, Log())
        Assert.Equal({"Cannot find the specified file: /nowhere/pro? with arguments: x"}, Boxes)
    End Sub
End Class
