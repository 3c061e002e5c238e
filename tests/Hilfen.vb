Imports System.IO
Imports System.Reflection
Imports ALVEDOR.Common.bnNETServerDienst

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the output folder, where the configurator, the service and this assembly lie,
''' a fresh event log per test, and the closing of message boxes.
''' </summary>
Friend Module Hilfen

    Friend ReadOnly Ordner As String = Path.GetDirectoryName(GetType(clsWorker).Assembly.Location)
    Friend ReadOnly ConfigXml As String = Path.Combine(Ordner, "config.xml")
    Friend ReadOnly TestDll As String = GetType(clsTestDienst).Assembly.Location
    ''' <summary>The test plug-in's path as the configurator finds it in its folder, Ordner and "\".</summary>
    Friend ReadOnly PluginPfad As String = Directory.GetFiles(Ordner & "\", Path.GetFileName(TestDll), SearchOption.AllDirectories)(0)
    Private sProtokoll As String

    ''' <summary>Starts each test in the output folder with no config.xml, no plug-in calls and an empty event log.</summary>
    Friend Sub NeuerTest()
        Environment.CurrentDirectory = Ordner
        File.Delete(ConfigXml)
        File.Delete(clsTestDienst.LogDatei)
        clsTestDienst.Freigabe.Reset()
        clsTestDienst.TestErgebnis = True
        sProtokoll = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & sProtokoll)
    End Sub

    ''' <summary>The text of every event log entry written since NeuerTest.</summary>
    Friend Function Protokoll() As String
        If Not Directory.Exists(sProtokoll) Then Return ""
        Return String.Join(vbLf, Directory.GetFiles(sProtokoll, "*", SearchOption.AllDirectories).Select(AddressOf File.ReadAllText))
    End Function

    Friend Sub SchreibeConfig(ByVal sPfad As String, ParamArray asParams() As String)
        Dim oWriter As New clsXMLWriter(ConfigXml)
        For Each sParam As String In asParams
            oWriter.addElement("Testdienst", sPfad, "Dienst der Tests", New String() {sParam, "", ""})
        Next
        oWriter.WriteXMLFile()
    End Sub

    Friend Function Aufrufe(ByVal sAufruf As String) As String()()
        Return clsTestDienst.Aufrufe().Select(Function(s) s.Split("|"c)).Where(Function(a) a(0) = sAufruf).ToArray()
    End Function

    Friend Function Warte(ByVal bedingung As Func(Of Boolean), Optional ByVal iSekunden As Integer = 10) As Boolean
        Dim dEnde As Date = Date.Now.AddSeconds(iSekunden)
        While Not bedingung() AndAlso Date.Now < dEnde
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        End While
        Return bedingung()
    End Function

    ''' <summary>Calls a protected method, as the program's events do.</summary>
    Friend Sub Rufe(ByVal oZiel As Object, ByVal sMethode As String, ParamArray aoArgumente() As Object)
        Try
            oZiel.GetType.GetMethod(sMethode, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oZiel, aoArgumente)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Sub

    ''' <summary>Runs aktion, closes each message box it shows and returns them as "caption: text".</summary>
    Friend Function Meldungen(ByVal aktion As Action) As List(Of String)
        Dim lMeldungen As New List(Of String)
        Using oTimer As New Timer With {.Interval = 100}
            AddHandler oTimer.Tick, Sub()
                                        For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            If oForm.GetType.Name = "MessageBoxForm" Then
                                                lMeldungen.Add(oForm.Text & ": " & CStr(oForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oForm)))
                                                oForm.Close()
                                            End If
                                        Next
                                    End Sub
            oTimer.Start()
            aktion()
        End Using
        Return lMeldungen
    End Function

End Module
