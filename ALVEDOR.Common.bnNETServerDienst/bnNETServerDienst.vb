Imports System.ServiceProcess

''' <summary>
''' Dienstklasse, welche als bnNETServer-Service wird.
''' </summary>

Public Class bnNETServerDienst
    Inherits System.ServiceProcess.ServiceBase

    Private oWorker As clsWorker

    <STAThread()> _
   Public Shared Sub main()
        ' Run blocks until the service control manager ends the service, so main returns only
        ' after the service stops.
        System.ServiceProcess.ServiceBase.Run(New bnNETServerDienst())
    End Sub
    ''' <summary>
    ''' Bei Start des Dienstes wird über einen WorkerThread ein Worker gestartet.
    ''' </summary>
    ''' <param name="args"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnStart(ByVal args() As String)
        oWorker = New clsWorker
        oWorker.startDienst()
    End Sub

    ''' <summary>
    ''' Beim Ende des Services
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnStop()
        ' oWorker stays Nothing when OnStart never ran.
        If oWorker IsNot Nothing Then
            bnNETServiceBasis.clsEventLogger.logEvent("onStop", "bnNETServerDienst")
            oWorker.stopDienst()

        End If
    End Sub

    Protected Overrides Sub OnShutdown()
        MyBase.OnShutdown()
        bnNETServiceBasis.clsEventLogger.logEvent("Shutdown", "bnNETServerDienst")
        ' On shutdown the worker is stopped the same way as in OnStop.
        If oWorker IsNot Nothing Then
            oWorker.stopDienst()
        End If
    End Sub
End Class
