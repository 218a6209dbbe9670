Imports System.IO
Imports Xunit

' Starts the built program under mono on the display, answers its question with xdotool, and reads what it printed.
Public Class AnswerTests

    ''' <summary>
    ''' Four levels up from the test output folder, so tests/bin/Debug/net48/ resolves to the folder
    ''' holding both src and stubs.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../.."))

    Private Shared Function Answer(key As String) As String
        ' Wrapping mono in timeout bounds a hung program to 60 seconds.
        Dim info As New ProcessStartInfo("timeout", "60 mono " & Path.Combine(Root, "src/bin/Debug/net48/AlsaRia.exe"))
        info.RedirectStandardOutput = True
        info.Environment("LD_LIBRARY_PATH") = Path.Combine(Root, "stubs")
        Using program = Process.Start(info)
            ' The --sync flag makes xdotool wait until a visible AppToDate window exists before
            ' sending the key, so the keystroke cannot arrive too early.
            Process.Start("timeout", "60 xdotool search --sync --onlyvisible --name AppToDate key " & key).WaitForExit()
            ' Reading all output before waiting avoids a deadlock on a full stdout pipe.
            Dim printed = program.StandardOutput.ReadToEnd()
            Assert.True(program.WaitForExit(30000))
            Assert.Equal(137, program.ExitCode)
            Return printed
        End Using
    End Function

    <Fact>
    Public Sub NoEndsTheProgramAndStartsNothing()
        Assert.Equal("", Answer("Escape"))
    End Sub

    <Fact>
    Public Sub YesAsksTheDeviceToStartTheDownloadAndEnds()
        Assert.Equal("CreateProcess \Windows\iexplore.exe http://downloads.example/apptodate/apptodate.cab" & vbLf, Answer("Return"))
    End Sub

End Class
