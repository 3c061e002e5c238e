' Stand-in for System.ServiceProcess.ServiceController, built off Windows only: there the framework's
' own stays. Windows' service control manager is not on these machines, so this class drives Debian's
' mono-service, its replacement here. ServiceName names the exe in the program's folder; Start runs
' mono-service on it with a lock file beside it, Stop sends SIGTERM to the pid in that lock file.
' Where the exe isn't there, Status, Start and Stop throw, as for a service that is not installed.
Imports System.Diagnostics
Imports System.IO

Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
    End Enum

    Public Class ServiceController
        Inherits ComponentModel.Component

        Private oStart As Process
        Private bStoppt As Boolean

        Public Property ServiceName As String

        Private ReadOnly Property sExe As String
            Get
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ServiceName & ".exe")
            End Get
        End Property

        Private ReadOnly Property sLockFile As String
            Get
                Return Path.ChangeExtension(sExe, ".lock")
            End Get
        End Property

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                PruefeInstallation()
                If LaufenderDienst() = 0 Then
                    If oStart IsNot Nothing AndAlso Not oStart.HasExited Then Return ServiceControllerStatus.StartPending
                    bStoppt = False
                    Return ServiceControllerStatus.Stopped
                End If
                oStart = Nothing
                If bStoppt Then Return ServiceControllerStatus.StopPending
                Return ServiceControllerStatus.Running
            End Get
        End Property

        Public Sub Refresh()
        End Sub

        Public Sub Start()
            PruefeInstallation()
            Dim oInfo As New ProcessStartInfo("mono-service", String.Format("--no-daemon -l:""{0}"" ""{1}""", sLockFile, sExe))
            oInfo.UseShellExecute = False
            oStart = Process.Start(oInfo)
        End Sub

        Public Sub [Stop]()
            PruefeInstallation()
            Dim iPid As Integer = LaufenderDienst()
            If iPid = 0 Then Throw New InvalidOperationException("Der Dienst " & ServiceName & " läuft nicht.")
            Process.Start("kill", iPid.ToString).WaitForExit()
            bStoppt = True
        End Sub

        Private Sub PruefeInstallation()
            If Not File.Exists(sExe) Then Throw New InvalidOperationException("Der Dienst " & ServiceName & " ist nicht installiert.")
        End Sub

        ' The pid in the lock file while that process lives, else 0.
        Private Function LaufenderDienst() As Integer
            Dim iPid As Integer
            Try
                iPid = Integer.Parse(File.ReadAllText(sLockFile).Trim)
                Return If(Process.GetProcessById(iPid).HasExited, 0, iPid)
            Catch
                Return 0
            End Try
        End Function

    End Class

End Namespace
