Imports System.IO
''' <summary>
''' Gets information about applications on startup
''' </summary>
''' <remarks>
'''    This class contains a small amount of default application information
'''    as well as special functions for reading in data from a file.
''' </remarks>
Public Class clsPrograms
#Region "Member Variables"
    ''' <summary>
    ''' The name of the file
    ''' </summary>
    Public FileName As String
    ''' <summary>
    ''' The path where the file is located
    ''' </summary>
    Public FileLocation As String
    ''' <summary>
    ''' The arguements to pass to the file
    ''' </summary>
    Public FileArguements As String
#End Region
#Region "Member Functions"
    ''' <summary>
    ''' Reads a line of data and splits it into usable chunk as determined by clsPrograms
    ''' </summary>
    ''' <param name="LineData">The line of data extracted by frmMain</param>
    ''' <remarks>
    ''' Will split the line of data into usable info
    ''' This is used to create the information that will be used to launch the programs
    ''' Handles errors
    ''' </remarks>
    Public Sub ReadMember(ByVal LineData As String, ByVal frm As frmMain)
        ' Only "ResumeNext" and "GoTo" install a handler; any other value lets errors reach the
        ' caller.
        If frm.OnError = "ResumeNext" Then
            On Error Resume Next
        ElseIf frm.OnError = "GoTo" Then
            On Error GoTo OnError_Handle
        End If
        ' Expects "name|folder|arguments". Fewer than three parts raises an error; extra parts are
        ' ignored. Under ResumeNext a failed assignment leaves that field unchanged.
        Dim Parts() As String = LineData.Split("|")
        FileName = Parts(0) 'Get the full file name
        FileLocation = Parts(1) 'Get the path to the file
        FileArguements = Parts(2) 'Get the arguements
        ' Keeps the success path from falling into the handler.
        Exit Sub
OnError_Handle:
        Dim answer = MsgBox("A critical error occured forcing the program to stop. Do you wish to remove the program from startup?", MsgBoxStyle.YesNo)
        If (answer = MsgBoxResult.Yes) Then
            'Remove the program from running
            strSettings(7) = "007StartUp=False"
            WriteSettings("ClsPrograms: ReadMember: ErrorHandle")
        End If
        ' Runs whether or not the user chose Yes; closing the main form ends the application.
        frmMain.Close()
    End Sub
#End Region
End Class
