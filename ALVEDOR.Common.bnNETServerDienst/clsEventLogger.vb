Namespace bnNETServiceBasis

    ''' <summary>
    ''' Schreibt Meldungen des bnNETServers als Eintrag in das Ereignisprotokoll des Systems.
    ''' </summary>
    ''' <remarks>
    ''' Die Aufrufer rufen den Logger in Catch-Blöcken auf, daher wirft er selbst keine Exception.
    ''' </remarks>
    Public Class clsEventLogger

        Public Shared Sub logEvent(ByVal sText As String, ByVal sSource As String)
            Try
                EventLog.WriteEntry(sSource, sText)
            Catch
            End Try
        End Sub

        Public Shared Sub logEvent(ByVal ex As Exception, ByVal sSource As String)
            logEvent(ex, "", sSource)
        End Sub

        Public Shared Sub logEvent(ByVal ex As Exception, ByVal sText As String, ByVal sSource As String)
            logEvent(sText & ex.Message, sSource)
        End Sub

    End Class

End Namespace
