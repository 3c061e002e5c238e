Imports System.IO
Imports ALVEDOR.Common.bnNETServerDienst.bnNETSrvConfig

''' <summary>
''' The configurator's jobs, through frmServerKonfigurator as the program opens it.
''' </summary>
Public Class KonfiguratorTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance of this class for each test, so every test gets its own
    ''' configurator, and Dispose disposes it.
    ''' </summary>
    Private ReadOnly oForm As New frmServerKonfigurator
    ''' <summary>
    ''' The lock file lies in the output folder while the service runs. Tests wait for it to appear
    ''' and to vanish, and Dispose uses it to see whether a service is still running.
    ''' </summary>
    Private ReadOnly sLock As String = Path.Combine(Ordner, "bnNETServerDienst.lock")

    Public Sub New()
        ' Field initializers run before this body, so the form already exists when NeuerTest
        ' clears config.xml and plugin.log. Tests write their config after this and before Oeffne.
        NeuerTest()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A service that a failed test left running is stopped.
        If File.Exists(sLock) Then oForm.ServiceController.Stop()
        oForm.Dispose()
        ' Freigabe releases every startService still waiting in this process, so no plug-in thread
        ' outlives the test; NeuerTest resets it.
        clsTestDienst.Freigabe.Set()
    End Sub

    Private Function Oeffne() As List(Of String)
        ' Show runs inside Meldungen, so message boxes raised while opening are closed and
        ' returned. An empty list means the form opened without a message.
        Return Meldungen(AddressOf oForm.Show)
    End Function

    Private Function KlickeZelle(ByVal iZeile As Integer, ByVal sSpalte As String) As List(Of String)
        ' The single plug-in sits in grid row 1 and Rows.Count is 2, while the event args take a
        ' zero-based row, so grid row 1 becomes 0. The column index comes from the grid column
        ' found by name.
        Return Meldungen(Sub() Rufe(oForm.C1FlexGrid1.Controls(0), "OnCellContentClick", New DataGridViewCellEventArgs(oForm.C1FlexGrid1.Cols(sSpalte).Index, iZeile - 1)))
    End Function

    <Fact>
    Public Sub OeffnenZeigtOrdnerStatusUndPlugins()
        ' PluginPfad is the path as the configurator finds the plug-in in its folder, so the saved
        ' entry matches the found one and is ticked.
        SchreibeConfig(PluginPfad, "x")

        Assert.Empty(Oeffne())

        Assert.Equal(Ordner & "\", oForm.lblPfadDlls.Text)
        Assert.Equal("Dienst(e) gestoppt", oForm.lblServiceStat.Text)
        Assert.Equal(Color.DarkRed, oForm.obnNETSpinningProgress.ActiveSegmentColour)
        Assert.Equal(2, oForm.C1FlexGrid1.Rows.Count)
        ' The name and description match the test plug-in's, and doStart is True because
        ' config.xml lists it.
        Assert.Equal({"Testdienst", "Dienst der Tests", True}, {oForm.C1FlexGrid1(1, "Name"), oForm.C1FlexGrid1(1, "Desc"), oForm.C1FlexGrid1(1, "doStart")})
    End Sub

    <Fact>
    Public Sub StatuszeileZeigtInfoTexte()
        Oeffne()

        ' Hovering the spinner puts the service state into the status line, and leaving clears it.
        Rufe(oForm.obnNETSpinningProgress, "OnMouseHover", EventArgs.Empty)
        Assert.Equal("Der Dienst 'bnNETServer' ist angehalten...", oForm.lblStatus.Text)
        Rufe(oForm.obnNETSpinningProgress, "OnMouseLeave", EventArgs.Empty)
        Assert.Equal("", oForm.lblStatus.Text)

        For Each oTest In {Tuple.Create(oForm.btnServiceStart, "Den Dienst 'bnNETServer' starten"),
                           Tuple.Create(oForm.btnServiceStop, "Den Dienst 'bnNETServer' beenden"),
                           Tuple.Create(oForm.btnSave, "Speichert die aktuelle Konfigurationsdatei...")}
            Rufe(oTest.Item1, "OnMouseEnter", EventArgs.Empty)
            Assert.Equal(oTest.Item2, oForm.lblStatus.Text)
            Rufe(oTest.Item1, "OnMouseLeave", EventArgs.Empty)
            Assert.Equal("", oForm.lblStatus.Text)
        Next
    End Sub

    <Fact>
    Public Sub StartUndStopSteuernDenDienstMitDerGespeichertenConfig()
        SchreibeConfig(PluginPfad, "x")
        Oeffne()
        ' Saving first writes config.xml and the service's app config. Meldungen closes the
        ' success box.
        Meldungen(AddressOf oForm.btnSave.PerformClick)

        oForm.btnServiceStart.PerformClick()

        Assert.Equal("Dienst(e) gestartet", oForm.lblServiceStat.Text)
        ' A start line whose process id differs from this process's shows the plug-in ran in the
        ' separate service process.
        Assert.True(Warte(Function() Aufrufe("start").Any(Function(a) a(2) <> Process.GetCurrentProcess.Id.ToString)))
        Assert.True(Warte(Function() File.Exists(sLock)))
        Rufe(oForm.obnNETSpinningProgress, "OnMouseHover", EventArgs.Empty)
        Assert.Equal("Der Dienst 'bnNETServer' läuft...", oForm.lblStatus.Text)

        oForm.btnServiceStop.PerformClick()

        Assert.Equal("Dienst(e) gestoppt", oForm.lblServiceStat.Text)
        ' Waits 30 seconds instead of the default 10 for the lock file to go.
        Assert.True(Warte(Function() Not File.Exists(sLock), 30))
        ' The one plug-in, param "x", gets a single stop call from clsDllCaller with 15000 as its
        ' time to live.
        Assert.Single(Aufrufe("stop clsDllCaller 15000"))
        Assert.Contains("Dienst wurde beendet!", Protokoll())
    End Sub

    <Fact>
    Public Sub ZellenRichtenEinUndTesten()
        SchreibeConfig(PluginPfad, "x")
        Oeffne()

        Assert.Empty(KlickeZelle(1, "setup"))
        ' Clicking setup calls init and then setupService, in that order, and shows no message.
        Assert.Equal({"init", "setup"}, clsTestDienst.Aufrufe().Select(Function(s) s.Split("|"c)(0)))
        ' init gets the path of config.xml in the output folder, not the saved param "x".
        Assert.Equal(Ordner & "\config.xml", Aufrufe("init")(0)(1))

        clsTestDienst.TestErgebnis = False
        ' With TestErgebnis False, testConfig returns False, and the form reports the failure and
        ' unticks doStart.
        Dim lMeldungen = KlickeZelle(1, "test")

        Assert.Single(Aufrufe("test"))
        Assert.StartsWith("Test fehlgeschlagen: ", Assert.Single(lMeldungen))
        Assert.Equal(False, oForm.C1FlexGrid1(1, "doStart"))
    End Sub

    <Fact>
    Public Sub SpeichernSchreibtConfigUndAppConfig()
        Dim sAppConfig As String = Path.Combine(Ordner, "bnNETServerDienst.exe.config")
        ' The expected probing path lists "bin" and the output folder's own name in lower case.
        Dim sProbing As String = "<probing privatePath=""bin;" & Path.GetFileName(Ordner).ToLower & """/>"
        SchreibeConfig(PluginPfad, "x")
        Oeffne()
        ' The service's config file is the one in the program folder, whatever the working folder.
        Environment.CurrentDirectory = Path.GetTempPath()

        ' The working folder is now the temp folder, yet config.xml is read back from the output
        ' folder.
        Assert.Equal({"bnNETSrvConfig: Die Konfigurations-Datei wurde erfolgreich erstellt"}, Meldungen(AddressOf oForm.btnSave.PerformClick))

        Dim oReader As New clsXMLRead(ConfigXml)
        Assert.Equal(1, oReader.readingXML())
        Dim oElement = oReader.DllElements(0)
        Assert.Equal({"Testdienst", PluginPfad, "Dienst der Tests"}, {oElement.dllName, oElement.Path, oElement.Description})
        Assert.Equal({"x", "", ""}, oElement.Params)
        Assert.Contains(sProbing, File.ReadAllText(sAppConfig))

        ' A config file without a probing element is reported and kept.
        File.WriteAllText(sAppConfig, "<configuration/>")
        ' The app config error is the last message of this save, and the file stays as written.
        Assert.StartsWith("Fehler beim Anpassen der App.Config: ", Meldungen(AddressOf oForm.btnSave.PerformClick).Last)
        Assert.Equal("<configuration/>", File.ReadAllText(sAppConfig))

        File.Delete(sAppConfig)
        Meldungen(AddressOf oForm.btnSave.PerformClick)
        ' A missing app config is created anew, with an assemblyBinding holding the probing
        ' element.
        Assert.Contains(sProbing, File.ReadAllText(sAppConfig))
        Assert.Contains("<assemblyBinding", File.ReadAllText(sAppConfig))
    End Sub

    <Fact>
    Public Sub SchliessenSchliesstDasFenster()
        Oeffne()
        oForm.btnClose.PerformClick()
        ' Close disposes the form rather than only hiding it.
        Assert.True(oForm.IsDisposed)
    End Sub

    <Fact>
    Public Sub HilfeOeffnetDieHilfedatei()
        Dim sAufruf As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' The script writes its arguments into sAufruf, so the help call can be checked without a
        ' viewer.
        File.WriteAllText(sAufruf & ".sh", "#!/bin/sh" & vbLf & "echo ""$@"" > " & sAufruf & vbLf)
        Process.Start("chmod", "+x " & sAufruf & ".sh").WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", sAufruf & ".sh")
        Oeffne()

        oForm.btnHelp.PerformClick()

        Assert.True(Warte(Function() File.Exists(sAufruf) AndAlso File.ReadAllText(sAufruf) <> ""))
        Assert.Equal("bnNetServer.chm::/First_Topic.htm", File.ReadAllText(sAufruf).Trim)
        ' The requested topic must be present in the help file in the output folder.
        Assert.Contains("/First_Topic.htm", File.ReadAllText(Path.Combine(Ordner, "bnNetServer.chm"), Text.Encoding.ASCII))
    End Sub

    <Fact>
    Public Sub FehlerBeimOeffnen()
        Dim sKaputt As String = Path.Combine(Ordner, "kaputt")
        Dim sExe As String = Path.Combine(Ordner, "bnNETServerDienst.exe")
        Directory.CreateDirectory(sKaputt)
        ' A file named .dll that holds plain text, so it can't be loaded.
        File.WriteAllText(Path.Combine(sKaputt, "kaputt.dll"), "keine Programmbibliothek")
        ' The saved entry points to a DLL path that doesn't exist.
        SchreibeConfig(Path.Combine(Ordner, "weg", "alt.dll"), "alt")
        Try
            ' A DLL that can't be loaded is skipped; a saved plug-in that is gone is not ticked.
            Assert.Empty(Oeffne())
            Assert.Equal(2, oForm.C1FlexGrid1.Rows.Count)
            ' The broken DLL adds no row, and the only row has doStart left empty (Nothing), not
            ' False.
            Assert.Null(oForm.C1FlexGrid1(1, "doStart"))

            ' Without the service's exe the service counts as not installed.
            File.Move(sExe, sExe & ".weg")
            ' The check happens while opening, so a new form is needed; oForm is already shown.
            Dim lMeldungen = Meldungen(AddressOf New frmServerKonfigurator().Show)
            Assert.StartsWith("bnNETServerDienst: Es wurde der Dienst bnNETServerDienst nicht installiert!", Assert.Single(lMeldungen))
        Finally
            ' Restores the exe and removes the folder, so later tests find the output folder as
            ' before.
            If File.Exists(sExe & ".weg") Then File.Move(sExe & ".weg", sExe)
            Directory.Delete(sKaputt, True)
        End Try
    End Sub

End Class
