Imports System.Threading

''' <summary>
''' Die Klasse wird als WorkerThread gestartet, liest die config.xml aus, für jeden definierten Dll-Eintrag wird ein eigener Thread erzeugt.
''' </summary>
''' <remarks></remarks>
Public Class clsWorker

    Private Const sXMLFile As String = "config.xml"

    Private oDllElements() As clsDllElement

    Private oBackgroundThread() As Thread
    Private oDllCaller() As clsDllCaller

    ''' <summary>
    ''' Liest die config.xml aus dem Ordner des Dienstes und startet für jeden Dll-Eintrag einen eigenen Thread.
    ''' </summary>
    ''' <remarks>Kann die config.xml nicht gelesen werden, wirft readingXML und der Start endet.</remarks>
    Public Sub startDienst()
        Dim sPfad As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
        Dim oXMLRead As New clsXMLRead(IO.Path.Combine(sPfad, sXMLFile))
        Dim iAnzahl As Integer = oXMLRead.readingXML()

        oDllElements = oXMLRead.DllElements
        ReDim oDllCaller(iAnzahl - 1)
        ReDim oBackgroundThread(iAnzahl - 1)

        For iInd As Integer = 0 To iAnzahl - 1
            oDllCaller(iInd) = New clsDllCaller(oDllElements(iInd))
            oBackgroundThread(iInd) = New Thread(AddressOf oDllCaller(iInd).run)
            oBackgroundThread(iInd).Start()
        Next
    End Sub

    ''' <summary>
    ''' Ist der Service einmal gestartet und jemand versucht ihn zu stoppen werden alle Threads nach Ablauf der eingestellten TimeToLive gestoppt.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub stopDienst()
        ' The timeout is in milliseconds. It is handed to each plug-in's stopService and then
        ' slept in full, so stopping always takes at least 15 seconds, even when every thread has
        ' already ended.
        Dim iServiceStopZeit As Integer = 15000

        ' oBackgroundThread and oDllCaller are indexed together, so they must have the same length
        ' and order.
        For iInd As Integer = 0 To oBackgroundThread.Length - 1
            Try
                oDllCaller(iInd).stopService(iServiceStopZeit)
            Catch ex As Exception
                bnNETServiceBasis.clsEventLogger.logEvent("Prozess " & oDllCaller(iInd).Name & " wurde nicht korrekt beendet.", "bnNETServer")
            End Try
        Next

        'Timeout
        Threading.Thread.Sleep(iServiceStopZeit)

        Try

            For iInd As Integer = 0 To oBackgroundThread.Length - 1
                ' Only threads still running after the wait are aborted.
                If oBackgroundThread(iInd).IsAlive Then
                    Try
                        oBackgroundThread(iInd).Abort()
                    Catch ex As Exception
                        bnNETServiceBasis.clsEventLogger.logEvent("Prozess " & oDllCaller(iInd).Name & " wurde manuell beendet.", "bnNETServer")
                    End Try
                End If
            Next
        Catch ex As Exception
            bnNETServiceBasis.clsEventLogger.logEvent(ex, "bnNETServer")
        End Try
        bnNETServiceBasis.clsEventLogger.logEvent("Dienst wurde beendet!", "bnNETServer")
    End Sub

End Class
