Imports System.IO
Imports ALVEDOR.Common.bnNETServerDienst

''' <summary>
''' The service part: start and stop through bnNETServerDienst, the config file, and the error paths.
''' </summary>
Public Class DienstTests
    Implements IDisposable

    Public Sub New()
        NeuerTest()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        clsTestDienst.Freigabe.Set()
    End Sub

    ''' <summary>Starts a new service as the service control manager does, through OnStart.</summary>
    Private Function StarteDienst() As bnNETServerDienst
        Dim oDienst As New bnNETServerDienst
        Rufe(oDienst, "OnStart", New Object() {New String() {}})
        Return oDienst
    End Function

    <Fact>
    Public Sub StartRuftJedesPluginAufEigenemThread()
        SchreibeConfig(TestDll, "A", "B")

        StarteDienst()

        Assert.True(Warte(Function() Aufrufe("start").Length = 2))
        Assert.Equal({"A", "B"}, Aufrufe("init").Select(Function(a) a(1)).OrderBy(Function(s) s))
        Dim asThreads = Aufrufe("start").Select(Function(a) a(3)).ToList()
        Assert.Equal(2, asThreads.Distinct.Count)
        Assert.DoesNotContain(Threading.Thread.CurrentThread.ManagedThreadId.ToString, asThreads)
    End Sub

    <Theory>
    <InlineData("OnStop")>
    <InlineData("OnShutdown")>
    Public Sub StopBeendetDiePluginsUndBrichtHaengendeAb(ByVal sEreignis As String)
        SchreibeConfig(TestDll, "A", "haengt")
        Dim oDienst As bnNETServerDienst = StarteDienst()
        Assert.True(Warte(Function() Aufrufe("start").Length = 2))
        ' The service control manager calls OnShutdown only on a service that can shut down.
        If sEreignis = "OnShutdown" Then Assert.True(oDienst.CanShutdown)

        Rufe(oDienst, sEreignis)

        Assert.Equal(2, Aufrufe("stop clsDllCaller 15000").Length)
        ' Abort returns before the aborted thread has logged.
        Assert.True(Warte(Function() Aufrufe("abgebrochen").Length > 0))
        Assert.Equal({"haengt"}, Aufrufe("abgebrochen").Select(Function(a) a(1)))
        Assert.Contains("Dienst wurde beendet!", Protokoll())
    End Sub

    <Fact>
    Public Sub ConfigDateiWirdGeschriebenUndGelesen()
        Dim oWriter As New clsXMLWriter(ConfigXml)
        Assert.Equal(1, oWriter.addElement("Erster", "/a/erster.dll", "Beschreibung", New String() {"p1", "p2", "p3"}))
        Assert.Equal(2, oWriter.addElement("Zweiter", "/b/zweiter.dll"))
        oWriter.WriteXMLFile()

        Dim oReader As New clsXMLRead(ConfigXml)
        Assert.Equal(2, oReader.readingXML())
        Dim oErster = oReader.DllElements(0), oZweiter = oReader.DllElements(1)
        Assert.Equal({"Erster", "/a/erster.dll", "Beschreibung"}, {oErster.dllName, oErster.Path, oErster.Description})
        Assert.Equal({"p1", "p2", "p3"}, oErster.Params)
        Assert.Equal({"Zweiter", "/b/zweiter.dll", ""}, {oZweiter.dllName, oZweiter.Path, oZweiter.Description})
        Assert.Equal({"", "", ""}, oZweiter.Params)

        oWriter.deleteAllElements()
        oWriter.WriteXMLFile()
        Assert.Equal(0, New clsXMLRead(ConfigXml).readingXML())
    End Sub

    <Fact>
    Public Sub FehlerBeimStartWerdenProtokolliert()
        ' Without config.xml the start ends.
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() StarteDienst())
        Assert.Equal("Dienst wird beendet!", ex.Message)

        ' A DLL that isn't there and one without an IServiceDll class are logged and skipped; an
        ' init that throws is logged and startService still runs.
        Dim oWriter As New clsXMLWriter(ConfigXml)
        oWriter.addElement("Fehlt", Path.Combine(Ordner, "fehlt.dll"))
        oWriter.addElement("Ohne", Path.Combine(Ordner, "bnNETStubs.dll"))
        oWriter.addElement("Testdienst", TestDll, "", New String() {"wirft", "", ""})
        oWriter.WriteXMLFile()

        StarteDienst()

        Assert.True(Warte(Function() Aufrufe("start").Length = 1))
        Assert.Equal("wirft", Aufrufe("start")(0)(1))
        Assert.True(Warte(Function() Protokoll().Contains("Keine passende Klasse")))
        Assert.Contains("Die angegebene Programmbibliothek wurde nicht gefunden.", Protokoll())
        Assert.Contains("Initialisieren der Programmbibliothek: Testdienst", Protokoll())
    End Sub

End Class
