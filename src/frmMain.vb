' Launches a configured list of programs at startup, or a list passed on the command line. With no
' extra arguments, Load reads the settings into strSettings and, if the run flag is set, turns
' each line of FileNames.ini into a clsPrograms entry in Files. tmrStartDelay then fills the
' progress bar, after which tmrRun starts one program per tick and closes the form after the last
' one. With arguments, the form hides itself and bwArgumentAutoRun starts each path and argument
' pair from the command line, then exits the application.
Imports System.IO

Public Class frmMain
    ''' <summary>
    ''' Index 0 holds the program's own path, so real arguments start at index 1.
    ''' </summary>
    Public Args() As String = Environment.GetCommandLineArgs
    Dim run As Boolean
    Dim ProgramsIndicator As Integer
    Dim Authentication As String
    Dim i As Integer
    Dim Hidden As Boolean
    ''' <summary>
    ''' Filled in file-line order by LoadFile, and read by tmrRun through the counter i.
    ''' </summary>
    Private Files As New List(Of clsPrograms)
    Dim ArxioName As String
    Dim ArxioLocation As String
    Dim ArxioArguement As String

    Public OnError As String
    Dim Answer As MsgBoxResult

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Under Mono, setting ShowInTaskbar below recreates the handle and raises Load again.
        If RecreatingHandle Then Exit Sub
        'Checks that if there are no extra arguements
        If Args.Length <= 1 Then
            'Load settings
            LoadMainStrings()
            ProgramsIndicator = 0
            Authentication = "NORMAL"
            tmrStartDelay.Enabled = False
            i = 0
            OnError = "ResumeNext"
            lblProg.Visible = False

            Hidden = CBool(strSettings(12).Substring(10))
            If Hidden = True Then
                Me.Opacity = 0
                Me.ShowInTaskbar = False
            ElseIf Hidden = False Then
                Me.Opacity = 1
                Me.ShowInTaskbar = True
            Else
                Me.Close()
            End If
            'Select if the program is running in normal mode or in admin mode in which the window is visible
            If strSettings(8).Substring(18) = "ADMIN" Then
                Authentication = "ADMIN"
                Me.Width = 1071
                Me.Height = 780
            Else
                Me.Width = 308
                Me.Height = 111
            End If
            'Check the Ini if there are files to run
            run = CBool(strSettings(7).Substring(11))

            If Authentication = "ADMIN" Then
                MsgBox("run=" & run)
            End If
            If run = True Then
                ' If the stored version differs and the user answers Yes, the StartUp flag is
                ' saved as False, so later startups stop before anything is launched.
                If strSettings(11).Substring(11) <> My.Application.Info.Version.ToString Then
                    Dim answer As MsgBoxResult = MsgBox("The ini version is different than the readers' one! Proceeding with the program might result in an unexpected behaviour. Shall the program be terminated and removed from startup?", MsgBoxStyle.YesNo)
                    If answer = MsgBoxResult.Yes Then
                        strSettings(7) = "007StartUp=False"
                        WriteSettings("Main: Load")
                        Me.Close()
                        Exit Sub
                    End If
                End If
                ' Both intervals are in milliseconds, and CInt throws if the text is not numeric.
                tmrStartDelay.Interval = CInt(strSettings(9).Substring(17))
                tmrRun.Interval = CInt(strSettings(10).Substring(15))

                ReadToTextbox(strSettingsPath & "FileNames.ini", txtPrograms, "ReadToEnd", False, 1, False)

                If Authentication = "ADMIN" Then
                    txtPrograms.Visible = True
                    MsgBox("txtPrograms.Lines.Length = " & txtPrograms.Lines.Length)
                End If

                ' OnError is public and is assigned before LoadFile passes this form to each
                ' ReadMember call.
                OnError = strSettings(13).Substring(11)
                LoadFile(strSettingsPath & "FileNames.ini")

                If Authentication = "ADMIN" Then
                    MsgBox("Files.Count = " & Files.Count)
                End If
                ' An empty list closes the form before either timer is enabled.
                ProgramsIndicator = Files.Count

                If ProgramsIndicator = 0 Then
                    Me.Close()
                Else
                    tmrStartDelay.Enabled = True
                End If
            Else
                Me.Close()
            End If
        Else
            If Authentication = "ADMIN" Then MsgBox(ArrayBox(True, "", 1, False, Args))
            Me.Visible = False
            Me.Opacity = 0
            bwArgumentAutoRun.RunWorkerAsync()
        End If

    End Sub

    Sub SetFile(ByVal FileStats As clsPrograms)
        ' Any error, such as FileStats being Nothing, jumps to OnError_Handle and closes the form.
        On Error GoTo OnError_Handle

        ' Copies the entry's name, location and arguments into the form-level fields.
        ArxioName = FileStats.FileName
        ArxioLocation = FileStats.FileLocation
        ArxioArguement = FileStats.FileArguements
        Exit Sub

OnError_Handle:
        MsgBox("A critical Error occurred during _SetFile(ByVal File As File) and program cannot continue. Please inform me via email at support@mail.example", MsgBoxStyle.Critical)
        Me.Close()
    End Sub

    Private Sub tmrStartDelay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStartDelay.Tick
        ' Once the bar reaches its maximum, this timer hands over to tmrRun, so the wait lasts
        ' Maximum ticks of tmrStartDelay.
        pb.Value += 1
        If pb.Value >= pb.Maximum Then
            lblProg.Visible = True
            tmrStartDelay.Enabled = False
            tmrRun.Enabled = True
        End If
    End Sub

    Private Sub cmdFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFolder.Click
        ' Opens the application's own folder in Explorer.
        RunOpenDir("explorer.exe", My.Application.Info.DirectoryPath, False, "", "Cannot find the specified file: ", " with arguments: ", False)
    End Sub

    Private Sub tmrRun_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRun.Tick
        Try
            ' i is 1-based, so Files(i - 1) is the current entry. With three files, ticks 1 to 3
            ' launch Files(0) to Files(2), and tick 4 closes the form one interval after the last
            ' launch.
            i += 1
            If i > ProgramsIndicator Then
                lblProg.Text = "Closing"
                Me.Close()
                Exit Sub
            End If
            lblProg.Text = Files(i - 1).FileName
            RunOpenDir(Files(i - 1).FileLocation, Files(i - 1).FileArguements, False, "", "Cannot find the specified file: ", " with arguments: ", False)
        Catch ex As Exception
            ' Any failure while launching, including an out-of-range index, offers to remove the
            ' program from startup and then closes the form.
            Dim answer As MsgBoxResult = MsgBox("A critical error occurred forcing the program to stop. Do you wish to remove the program from startup?", MsgBoxStyle.YesNo)
            If answer = MsgBoxResult.Yes Then
                strSettings(7) = "007StartUp=False"
                WriteSettings("Timer.Tick")
            End If
            Me.Close()
        End Try
    End Sub

    Private Sub cmdGoNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGoNow.Click
        ' Leaves the bar one step short, so the next tmrStartDelay tick reaches Maximum and starts
        ' launching at once.
        pb.Value = pb.Maximum - 1
    End Sub

    Private Sub LoadFile(ByVal filename As String)

        ' Every line read, empty ones included, becomes one entry, so Files.Count equals the
        ' number of lines in the file.
        Dim rdr = New StreamReader(File.OpenRead(filename))
        Dim ln As String

        Do While (rdr.EndOfStream <> True)
            ln = rdr.ReadLine()
            Dim Program As New clsPrograms
            Program.ReadMember(ln, Me)
            Files.Add(Program)
        Loop
        rdr.Close()
    End Sub

    Private Sub bwArgumentAutoRun_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwArgumentAutoRun.DoWork
        Dim prcProcess As New Process()

        ' This loop's i is local and hides the field i. Arguments are read in pairs, as a path
        ' followed by its arguments. For example, [exe, a.exe, none, b.exe, -x] starts a.exe with
        ' no arguments and b.exe with "-x". A trailing path with no partner also gets empty
        ' arguments.
        For i As Integer = 1 To Args.Length - 1 Step 2
            ' Waits two seconds before every launch, the first included. This runs on the worker
            ' thread, so the form does not block.
            System.Threading.Thread.Sleep(2000)
            prcProcess.StartInfo.FileName = doResolveWildNames(Args(i), False)
            If Args.Length >= i + 2 AndAlso Args(i + 1) <> "none" Then
                prcProcess.StartInfo.Arguments = Args(i + 1)
            Else
                prcProcess.StartInfo.Arguments = ""
            End If
            Try
                prcProcess.Start()
            Catch ex As System.ComponentModel.Win32Exception
                MsgBox("Cannot find the specified file: " & prcProcess.StartInfo.FileName & " with arguments: " & prcProcess.StartInfo.Arguments, MsgBoxStyle.Critical)
            End Try
        Next
    End Sub

    Private Sub bwArgumentAutoRun_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwArgumentAutoRun.RunWorkerCompleted
        ' Runs once every pair has been attempted and ends the whole application, not just this
        ' form.
        Application.Exit()
    End Sub
End Class
