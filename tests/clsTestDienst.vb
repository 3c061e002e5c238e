Imports System.IO
Imports System.Threading

''' <summary>
''' The interface the service and the configurator look for; they match its name only.
''' </summary>
Public Interface IServiceDll
    Sub init(ByVal sParam As String)
    Sub startService()
    Sub stopService(ByVal oCaller As Object, ByVal iTimeToLive As Integer)
    Function getName() As String
    Function getDescription() As String
    Sub setupService()
    Function testConfig() As Boolean
End Interface

''' <summary>
''' Test plug-in. Each call adds a line "call|param|process|thread" to plugin.log beside this assembly,
''' also when the service runs it in its own process. init throws for the param "wirft"; startService
''' runs until stopService, which the param "haengt" ignores, or until the test sets Freigabe; an abort
''' is logged as "abgebrochen".
''' </summary>
Public Class clsTestDienst
    Implements IServiceDll

    Public Shared ReadOnly LogDatei As String = Path.Combine(Path.GetDirectoryName(GetType(clsTestDienst).Assembly.Location), "plugin.log")
    Public Shared ReadOnly Freigabe As New ManualResetEvent(False)
    Public Shared TestErgebnis As Boolean = True

    Private sParam As String
    Private ReadOnly oStopp As New ManualResetEvent(False)

    Public Shared Function Aufrufe() As String()
        If Not File.Exists(LogDatei) Then Return New String() {}
        SyncLock LogDatei
            Return File.ReadAllLines(LogDatei)
        End SyncLock
    End Function

    Private Sub Schreibe(ByVal sAufruf As String)
        SyncLock LogDatei
            File.AppendAllText(LogDatei, String.Join("|", sAufruf, sParam, Process.GetCurrentProcess.Id, Thread.CurrentThread.ManagedThreadId) & vbLf)
        End SyncLock
    End Sub

    Public Sub init(ByVal sParam As String) Implements IServiceDll.init
        Me.sParam = sParam
        Schreibe("init")
        If sParam = "wirft" Then Throw New ArgumentException("init wirft")
    End Sub

    Public Sub startService() Implements IServiceDll.startService
        Schreibe("start")
        Try
            WaitHandle.WaitAny(New WaitHandle() {oStopp, Freigabe})
        Catch ex As ThreadAbortException
            Schreibe("abgebrochen")
        End Try
    End Sub

    Public Sub stopService(ByVal oCaller As Object, ByVal iTimeToLive As Integer) Implements IServiceDll.stopService
        Schreibe("stop " & oCaller.GetType.Name & " " & iTimeToLive)
        If sParam <> "haengt" Then oStopp.Set()
    End Sub

    Public Function getName() As String Implements IServiceDll.getName
        Return "Testdienst"
    End Function

    Public Function getDescription() As String Implements IServiceDll.getDescription
        Return "Dienst der Tests"
    End Function

    Public Sub setupService() Implements IServiceDll.setupService
        Schreibe("setup")
    End Sub

    Public Function testConfig() As Boolean Implements IServiceDll.testConfig
        Schreibe("test")
        Return TestErgebnis
    End Function

End Class
