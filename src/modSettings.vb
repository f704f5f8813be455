''' <summary>
''' Holds the settings read from Settings.ini and the helpers that frmMain calls
''' </summary>
''' <remarks>
'''    Settings.ini and FileNames.ini lie in the program's own folder.
'''    The settings are kept one entry per line and read by line number.
''' </remarks>
Module modSettings
#Region "Settings"
    ''' <summary>
    ''' The lines of Settings.ini
    ''' </summary>
    Public strSettings() As String
    ''' <summary>
    ''' The folder of the settings files, ending in a separator
    ''' </summary>
    Public strSettingsPath As String

    ''' <summary>
    ''' Reads Settings.ini into strSettings
    ''' </summary>
    Public Sub LoadMainStrings()
        strSettingsPath = My.Application.Info.DirectoryPath & "\"
        strSettings = File.ReadAllLines(strSettingsPath & "Settings.ini")
    End Sub

    ''' <summary>
    ''' Writes strSettings back to Settings.ini
    ''' </summary>
    ''' <param name="Caller">Where it was called from, named in the error message</param>
    Public Sub WriteSettings(ByVal Caller As String)
        Try
            File.WriteAllLines(strSettingsPath & "Settings.ini", strSettings)
        Catch ex As Exception
            MsgBox("The settings could not be written (" & Caller & "): " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Helpers"
    ''' <summary>
    ''' Starts a program with its arguments, saying so in a message box when it cannot be started
    ''' </summary>
    ''' <remarks>The callers pass False for WaitForExit and Hidden, which start it and go on.</remarks>
    Public Sub RunOpenDir(ByVal FileName As String, ByVal Arguments As String, ByVal WaitForExit As Boolean, ByVal Title As String, ByVal ErrorText As String, ByVal ArgumentsText As String, ByVal Hidden As Boolean)
        Try
            Process.Start(FileName, Arguments)
        Catch ex As ComponentModel.Win32Exception
            MsgBox(ErrorText & FileName & ArgumentsText & Arguments, MsgBoxStyle.Critical, Title)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a file into a text box
    ''' </summary>
    ''' <remarks>The caller reads the whole file ("ReadToEnd") from its first line, in place of the text.</remarks>
    Public Sub ReadToTextbox(ByVal FileName As String, ByVal Box As TextBox, ByVal ReadMode As String, ByVal Append As Boolean, ByVal FromLine As Integer, ByVal ShowErrors As Boolean)
        Box.Text = File.ReadAllText(FileName)
    End Sub

    ''' <summary>
    ''' Resolves * and ? in a path to the first existing path that matches it
    ''' </summary>
    ''' <returns>The path found, or the name unchanged when it has no wildcard or nothing matches</returns>
    Public Function doResolveWildNames(ByVal FileName As String, ByVal ShowErrors As Boolean) As String
        If FileName.IndexOfAny("*?".ToCharArray) < 0 Then Return FileName
        Dim Found As String = ""
        For Each Part As String In FileName.Split("\"c, "/"c)
            If Part.IndexOfAny("*?".ToCharArray) < 0 Then
                Found &= Part & Path.DirectorySeparatorChar
            Else
                Dim Folder As String = If(Found = "", ".", Found)
                If Not Directory.Exists(Folder) Then Return FileName
                Dim Matches() As String = Directory.GetFileSystemEntries(Folder, Part)
                If Matches.Length = 0 Then Return FileName
                Array.Sort(Matches, StringComparer.Ordinal)
                Found = Matches(0) & Path.DirectorySeparatorChar
            End If
        Next
        Return Found.TrimEnd(Path.DirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' Makes the text of a message box from the items of an array, one a line
    ''' </summary>
    Public Function ArrayBox(ByVal OneALine As Boolean, ByVal Header As String, ByVal FromIndex As Integer, ByVal Numbered As Boolean, ByVal Items() As String) As String
        Return Header & String.Join(vbCrLf, Items, FromIndex, Items.Length - FromIndex)
    End Function
#End Region
End Module
