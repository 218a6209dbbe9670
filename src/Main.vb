' On load, asks whether to download and install AppToDate; on Yes it starts the device browser at
' a download address through the native CreateProcess, then ends either way.
Imports System.Environment

Public Class frmMain

    Shared Sub Main()
        Application.Run(frmMain)
    End Sub

    Private Sub frmMain_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If MessageBox.Show("Download and install AppToDate?", "AppToDate", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then

            Dim pi As ProcessInfo
            ' New Byte(128) allocates 129 zeroed bytes, passed as the startup-info argument.
            Dim si As Byte() = New Byte(128) {}
            pi = New ProcessInfo

            CreateProcess("\Windows\iexplore.exe", "http://downloads.example/apptodate/apptodate.cab", IntPtr.Zero, IntPtr.Zero, 0, 0, IntPtr.Zero, IntPtr.Zero, si, pi)

        End If

        ' Kill follows the exit request, so the process ends at once whatever the answer.
        Application.Exit()
        Process.GetCurrentProcess().Kill()

    End Sub

End Class

<StructLayout(LayoutKind.Sequential)> _
Public Class ProcessInfo

    ''' <summary>
    ''' Sequential layout keeps these four IntPtr fields in declared order for the native call.
    ''' </summary>
    Public hProcess, hThread, ProcessID, ThreadID As IntPtr

End Class

Public Module Utils

    ''' <summary>
    ''' Imported from coredll.dll.
    ''' </summary>
    Public Declare Function CreateProcess Lib "coredll.dll" ( _
ByVal imageName As String, _
ByVal cmdLine As String, _
ByVal lpProcessAttributes As IntPtr, _
ByVal lpThreadAttributes As IntPtr, _
ByVal boolInheritHandles As Integer, _
ByVal dwCreationFlags As Integer, _
ByVal lpEnvironment As IntPtr, _
ByVal lpCurrentDir As IntPtr, _
ByVal si As Byte(), _
ByVal pi As ProcessInfo) As Integer

End Module
