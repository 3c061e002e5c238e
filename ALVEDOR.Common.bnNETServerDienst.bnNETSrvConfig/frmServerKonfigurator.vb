' A Windows Forms tool that configures a Windows service and its plug-in DLLs. On load it shows
' the service state and scans the program folder and its subfolders for assemblies with a type
' that implements an interface named IServiceDll. Each one gets a grid row with its name and
' description, which come from reflection calls. It then ticks the rows found in config.xml. Each
' grid row's "id" column holds an index into arDLLs, and that index is the only link between a row
' and its clsDllElement. Save writes the ticked rows to config.xml and puts their folders into the
' probing privatePath of bnNETServerDienst.exe.config.
Imports System.IO
Imports System.Reflection
Imports ALVEDOR.Common.bnNETServerDienst.bnNETServiceBasis.clsEventLogger

Partial Public Class frmServerKonfigurator

    ''' <summary>
    ''' Always ends with a backslash. Load sets it, and it must be set before readFileSystem
    ''' searches it.
    ''' </summary>
    Dim sDLLPfad As String
    ''' <summary>
    ''' Holds clsDllElement entries. A grid row's "id" value is the position of its entry in this
    ''' list, and readFileSystem clears the list on every scan.
    ''' </summary>
    Dim arDLLs As New ArrayList
    ''' <summary>
    ''' The service's .exe.config beside this executable, read or rewritten by ErstelleAppConfig
    ''' after each save.
    ''' </summary>
    Dim sAppConfig As String = Path.Combine(My.Application.Info.DirectoryPath, "bnNETServerDienst.exe.config")

    Private Sub frmServerKonfigurator_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Positionierung der Schaltflächen
        PositioniereSchaltflächen()

#Region "Prüfen des Service-Status"
        checkServiceStat()
#End Region

#Region "Initialisierung und Anzeige aller Komponenten die sich im gleichen Pfad wie die ausführende Datei befinden"
        ' Normalises the folder to a trailing backslash, for example "C:\Prog" becomes "C:\Prog\",
        ' and uses the same value for the label and the search path.
        If My.Application.Info.DirectoryPath.EndsWith("\") Then
            lblPfadDlls.Text = My.Application.Info.DirectoryPath
            sDLLPfad = My.Application.Info.DirectoryPath
        Else
            lblPfadDlls.Text = My.Application.Info.DirectoryPath & "\"
            sDLLPfad = My.Application.Info.DirectoryPath & "\"
        End If

        ' Auslesen der dll-Dateien
        readFileSystem()
#End Region
    End Sub

    Private Sub btnServiceStop_Click(sender As System.Object, e As System.EventArgs) Handles btnServiceStop.Click
        Try
            ' Stop throws if the service is missing or not running. The error is only shown, and
            ' the status display is refreshed either way.
            ServiceController.Stop()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler beim Stoppen des Dienstes")
        End Try
        checkServiceStat()
    End Sub

    Private Sub btnServiceStart_Click(sender As System.Object, e As System.EventArgs) Handles btnServiceStart.Click
        Try
            ServiceController.Start()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler beim Starten des Dienstes")
        End Try
        checkServiceStat()
    End Sub

    ''' <summary>
    ''' Sleeps one second on the UI thread so a Start or Stop just issued has time to change the
    ''' status. Refresh is needed because ServiceController caches Status. Running and StartPending
    ''' count as started, and every other status is shown as stopped. If reading Status throws, the
    ''' service is taken as not installed, and the error is shown and logged.
    ''' </summary>
    Private Sub checkServiceStat()
        ' Prüfen des aktuellen Dienste-Status
        ' Anzeigen des Dienste-Status

        Threading.Thread.Sleep(1000)
        ServiceController.Refresh()
        Try
            If ServiceController.Status = ServiceProcess.ServiceControllerStatus.Running Or
                ServiceController.Status = ServiceProcess.ServiceControllerStatus.StartPending Then
                obnNETSpinningProgress.TransistionSegmentColour = Color.FromArgb(255, 129, 242, 121)
                obnNETSpinningProgress.InactiveSegmentColour = Color.FromArgb(255, 218, 218, 218)
                obnNETSpinningProgress.ActiveSegmentColour = Color.FromArgb(255, 35, 146, 33)
                obnNETSpinningProgress.Refresh()
                lblServiceStat.Text = "Dienst(e) gestartet"
            Else
                obnNETSpinningProgress.TransistionSegmentColour = Color.DarkRed
                obnNETSpinningProgress.InactiveSegmentColour = Color.DarkRed
                obnNETSpinningProgress.ActiveSegmentColour = Color.DarkRed
                obnNETSpinningProgress.Refresh()
                lblServiceStat.Text = "Dienst(e) gestoppt"
            End If
        Catch ex As Exception
            MessageBox.Show("Es wurde der Dienst bnNETServerDienst nicht installiert! " & vbCrLf &
                            "Installieren Sie das Programm erneut!", "bnNETServerDienst")
            logEvent(ex, "bnNETServerKonfig")
        End Try


    End Sub

    Private Sub obnNETSpinningProgress_MouseHover(sender As System.Object, e As System.EventArgs) Handles obnNETSpinningProgress.MouseHover
        ' Infers the state from the colour, since DarkRed is set only in the stopped branch of
        ' checkServiceStat.
        If obnNETSpinningProgress.TransistionSegmentColour = Color.DarkRed Then
            lblStatus.Text = "Der Dienst 'bnNETServer' ist angehalten..."
        Else
            lblStatus.Text = "Der Dienst 'bnNETServer' läuft..."
        End If
    End Sub

    Private Sub obnNETSpinningProgress_MouseLeave(sender As System.Object, e As System.EventArgs) Handles obnNETSpinningProgress.MouseLeave
        lblStatus.Text = ""
    End Sub


    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub readFileSystem()
        Dim asDllFiles() As String

        Dim objectInstance As New Object
        Dim t() As Type
        Dim dllAssembly As Assembly
        Dim arTypes As ArrayList
        Dim tDll As Type
        Dim mInfo As MethodInfo

        ' FlexGrid leeren
        While (C1FlexGrid1.Rows.Count > 1)
            ' Each call removes one row until only the fixed first row is left, so row 0 is never
            ' a DLL row.
            C1FlexGrid1.RemoveItem()
        End While

        ' Liste aller gefundenen Plugin-Informationen löschen
        arDLLs.Clear()

        ' Prüfung, ob es sich um eine einzubettende DLL handelt
        Try
            ' AllDirectories also finds DLLs in subfolders such as bin. An error here, such as a
            ' missing folder, goes to the outer Catch.
            asDllFiles = Directory.GetFiles(sDLLPfad, "*.dll", SearchOption.AllDirectories)

            For Each dllFile As String In asDllFiles
                ' Each file has its own Try, so a file that cannot be loaded or inspected, such as
                ' a native DLL, skips only itself.
                Try
                    arTypes = New ArrayList

                    dllAssembly = Assembly.LoadFrom(dllFile)

                    t = dllAssembly.GetTypes

                    For Each dllType As Type In t
                        For Each dllInterface As Type In dllType.GetInterfaces
                            ' Matches on the interface's simple name, not its namespace. When
                            ' several types match, only the first (arTypes(0)) is used.
                            If dllInterface.Name = "IServiceDll" Then
                                arTypes.Add(dllType.FullName)
                            End If
                        Next
                    Next

                    If arTypes.Count >= 1 Then
                        ' The row is added before the reflection calls. If any of them fails, the
                        ' Catch below removes it, because its "id" cell is still empty.
                        C1FlexGrid1.Rows.Add()
                        tDll = dllAssembly.GetType(arTypes(0))
                        ' Needs a public parameterless constructor. Without one the Catch removes
                        ' the row.
                        objectInstance = Activator.CreateInstance(tDll)

                        ' If getName or getDescription is missing, GetMethod returns Nothing and
                        ' Invoke throws, so the DLL is left out of the grid.
                        mInfo = tDll.GetMethod("getName")
                        C1FlexGrid1.Rows(C1FlexGrid1.Rows.Count - 1).Item("Name") = mInfo.Invoke(objectInstance, Nothing)
                        mInfo = tDll.GetMethod("getDescription")
                        C1FlexGrid1.Rows(C1FlexGrid1.Rows.Count - 1).Item("Desc") = mInfo.Invoke(objectInstance, Nothing)


                        Dim dllEl As clsDllElement = New clsDllElement(C1FlexGrid1.Rows(C1FlexGrid1.Rows.Count - 1).Item("Name"), dllFile, C1FlexGrid1.Rows(C1FlexGrid1.Rows.Count - 1).Item("Desc"))

                        ' ArrayList.Add returns the new index. For example, the third DLL found
                        ' gets id 2, which later code uses to find its clsDllElement again.
                        C1FlexGrid1.Rows(C1FlexGrid1.Rows.Count - 1).Item("id") = arDLLs.Add(dllEl)

                    End If

                Catch ex As Exception
                    ' A row added for this DLL without its id is removed again.
                    If C1FlexGrid1.Rows.Count > 1 AndAlso C1FlexGrid1.Rows(C1FlexGrid1.Rows.Count - 1).Item("id") Is Nothing Then C1FlexGrid1.RemoveItem()
                End Try
            Next
        Catch ex As System.BadImageFormatException
        Catch ex As Exception
            ' Reached only for errors outside the per-file Try, such as GetFiles failing.
            logEvent(ex, "bnNETServerKonfig")
            MessageBox.Show(ex.Message, "Fehler beim Auslesen der DLLs")
        End Try

        ' Prüfen, ob die XML-Datei existiert
        '   Auslesen der Konfiguration
        checkXMLFile()
    End Sub

    ''' <summary>
    ''' Ticks "doStart" and copies the stored Params for every grid row whose DLL matches an entry
    ''' in config.xml by both name and full path. A DLL that has moved therefore stays unticked. Any
    ''' error, such as a missing config.xml, is silently ignored and leaves all rows unticked.
    ''' </summary>
    Private Sub checkXMLFile()
        Dim sPath As String = My.Application.Info.DirectoryPath
        Dim xmlCfg As clsXMLRead
        Dim iAnzahl As Integer
        Dim addConfigs As clsDllElement()

        If Not sPath.EndsWith("\") Then sPath = sPath & "\"
        sPath = sPath & "config.xml"

        Try
            xmlCfg = New clsXMLRead(sPath)
            ' The loop below uses the count returned here, not the length of DllElements.
            iAnzahl = xmlCfg.readingXML()

            addConfigs = xmlCfg.DllElements

            For i As Integer = 0 To iAnzahl - 1
                ' Starts at 1 to skip the header row, and compares every configured entry with
                ' every listed DLL.
                For r As Integer = 1 To C1FlexGrid1.Rows.Count - 1
                    Dim dllEl As clsDllElement
                    dllEl = CType(arDLLs(C1FlexGrid1.Rows(r).Item("id")), clsDllElement)

                    If dllEl.dllName = addConfigs(i).dllName AndAlso dllEl.Path = addConfigs(i).Path Then
                        dllEl.Params = addConfigs(i).Params
                        C1FlexGrid1.Rows(r).Item("doStart") = True
                    End If
                    dllEl = Nothing
                Next
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the row's assembly again from its stored path and calls init with the path of
    ''' config.xml as its single argument. After that, a "setup" column calls setupService and a
    ''' "test" column calls testConfig. Any other button column only runs init.
    ''' </summary>
    Private Sub C1FlexGrid1_CellButtonClick(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexGrid1.CellButtonClick
        Dim objectInstance As New Object
        Dim arTypes As ArrayList
        Dim tDll As Type
        Dim mInfo As MethodInfo
        Dim sServicePath As String = My.Application.Info.DirectoryPath

        Dim dllAssembly As Assembly

        If Not sServicePath.EndsWith("\") Then sServicePath = sServicePath & "\"
        sServicePath = sServicePath & "config.xml"

        Dim ParamObject() As Object = {sServicePath}

        Try
            arTypes = New ArrayList

            dllAssembly = Assembly.LoadFrom(DirectCast(arDLLs(C1FlexGrid1(e.Row, "id")), clsDllElement).Path)

            Dim t() As Type = dllAssembly.GetTypes

            For Each dllType As Type In t
                For Each dllInterface As Type In dllType.GetInterfaces
                    If dllInterface.Name = "IServiceDll" Then
                        arTypes.Add(dllType.FullName)
                    End If
                Next
            Next

            ' Leaves without any message when the DLL no longer contains a matching type.
            If arTypes.Count < 1 Then Exit Sub

            tDll = dllAssembly.GetType(arTypes(0))
            objectInstance = Activator.CreateInstance(tDll)
            mInfo = tDll.GetMethod("init")
            mInfo.Invoke(objectInstance, ParamObject)

        Catch ex As Exception
            logEvent(ex, "bnNETServerKonfig")
            MessageBox.Show(ex.Message, "Fehler beim Zuweisen der Parameter (Konfigurieren der Dll)")
            Exit Sub
        End Try

        Try
            If C1FlexGrid1.Cols(e.Col).Name.ToLower = "setup" Then
                mInfo = tDll.GetMethod("setupService")
                mInfo.Invoke(objectInstance, Nothing)
            End If
        Catch ex As Exception
            logEvent(ex, "bnNETServerKonfig")
            MessageBox.Show(ex.Message, "Fehler beim Zuweisen der Parameter (Fehler bei setup)")
        End Try

        Try
            If C1FlexGrid1.Cols(e.Col).Name.ToLower = "test" Then
                mInfo = tDll.GetMethod("testConfig")
                ' The result of testConfig is converted to Boolean at run time. False unticks the
                ' row, so a later Save leaves that DLL out of config.xml.
                If Not mInfo.Invoke(objectInstance, Nothing) Then
                    MessageBox.Show("Der Konfigurationstest konnte nicht erfolgreich abgeschlossen werden. " & vbCrLf &
                                    "Prüfen Sie Ihre Einstellungen!", "Test fehlgeschlagen",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    C1FlexGrid1(e.Row, "doStart") = False
                End If
            End If
        Catch ex As Exception
            logEvent(ex, "bnNETServerKonfig")
            MessageBox.Show(ex.Message, "Fehler beim Zuweisen der Parameter (Fehler bei setup)")
        End Try
    End Sub

    ''' <summary>
    ''' Only ticked rows are written. If addElement returns -1, the exception stops config.xml from
    ''' being written. ErstelleAppConfig still runs after the Catch, with the folders gathered up to
    ''' that point.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Konfigurationsdatei erzeugen
        Dim sPath As String = My.Application.Info.DirectoryPath
        Dim xmlWriter As clsXMLWriter

        If Not sPath.EndsWith("\") Then sPath = sPath & "\"
        sPath = sPath & "config.xml"

        Dim aktDllF As clsDllElement
        Dim addPfade As New List(Of String)
        ' "bin" is always the first probing folder, whatever is ticked.
        addPfade.Add("bin") ' Standardpfad

        Try
            xmlWriter = New clsXMLWriter(sPath)

            For i As Integer = 1 To C1FlexGrid1.Rows.Count - 1
                If CType(C1FlexGrid1(i, "doStart"), Boolean) = True Then
                    aktDllF = CType(arDLLs(C1FlexGrid1(i, "id")), clsDllElement)
                    If xmlWriter.addElement(aktDllF.dllName, aktDllF.Path, aktDllF.Description, aktDllF.Params) = -1 Then
                        Throw New Exception("Fehler beim Hinzufügen des Datensatzes: " & aktDllF.dllName)
                    End If

                    Dim aktFileInfo As New IO.FileInfo(aktDllF.Path)

                    ' Only the DLL's own folder name is added, lowercased and without duplicates.
                    ' For example, C:\Prog\Plugins\A.dll adds "plugins".
                    If Not addPfade.Contains(aktFileInfo.Directory.Name.ToLower) Then addPfade.Add(aktFileInfo.Directory.Name.ToLower)

                    aktDllF = Nothing
                End If
            Next
            ' The file is written once, after every ticked row has been added.
            xmlWriter.WriteXMLFile()
            MessageBox.Show("Die Konfigurations-Datei wurde erfolgreich erstellt", My.Application.Info.Title)
        Catch ex As Exception
            logEvent(ex, "bnNETServerKonfig")
            MessageBox.Show(ex.Message, "Fehler beim Erzeugen der Konfigurationsdatei")
        End Try

        ' Erzeugen/Anpassen der App.Config
        ErstelleAppConfig(addPfade)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        Help.ShowHelp(Me, "bnNetServer.chm", "First_Topic.htm")
    End Sub

    ''' <summary>
    ''' Stacks the buttons upward from the bottom-right corner, 5 pixels from the right edge. For a
    ''' client height of 400, the tops are Close 345, Help 315, Save 273, Start 231 and Stop 201.
    ''' </summary>
    Private Sub PositioniereSchaltflächen()
        Const cHelpTop As Integer = 30
        Const cSaveTop As Integer = 42
        Const cBottom As Integer = 55
        Const cRight As Integer = 5

        Dim x As Integer = Me.ClientSize.Width - btnClose.Width - cRight
        btnClose.Location = New Point(x, Me.ClientSize.Height - cBottom)
        btnHelp.Location = New Point(x, btnClose.Top - cHelpTop)
        btnSave.Location = New Point(x, btnHelp.Top - cSaveTop)
        btnServiceStart.Location = New Point(x, btnSave.Top - cSaveTop)
        btnServiceStop.Location = New Point(x, btnServiceStart.Top - cHelpTop)
    End Sub

    Private Sub ErstelleAppConfig(listeFürBinPfade As List(Of String))
        ' The service's config file lies in the program folder, beside the service and config.xml.
        If File.Exists(sAppConfig) Then
            Try
                EditiereAppConfig(listeFürBinPfade)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Fehler beim Anpassen der App.Config")
            End Try
        Else
            ErzeugeNeueAppConfig(listeFürBinPfade)
        End If
    End Sub

    Private Sub ErzeugeNeueAppConfig(listeFürBinPfade As List(Of String))
        Try
            ' The AppConfig resource is used as a format string, and its {0} placeholder receives
            ' the semicolon-separated folder list.
            Dim strBuilder As String = String.Format(My.Resources.AppConfig, SerialisierBinPfade(listeFürBinPfade))

            ' Append is False, so any file at that path is replaced.
            My.Computer.FileSystem.WriteAllText(sAppConfig, strBuilder, False)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler beim Erzeugen der App.Config")
        End Try
    End Sub

    Private Sub EditiereAppConfig(listeFürBinPfade As List(Of String))
        Dim strAppConfig As String = File.ReadAllText(sAppConfig)
        ' The text before the first "<probing" is kept unchanged. The file must contain a probing
        ' element, or IndexOf returns -1 and Substring throws into the Catch in ErstelleAppConfig.
        Dim begInsert As String = strAppConfig.Substring(0, strAppConfig.IndexOf("<probing"))
        Dim strBuilder As String
        Dim endInsert As String = strAppConfig.Substring(strAppConfig.IndexOf("<probing"))
        ' The rest is cut at the first ">" after "<probing", which drops the old attributes and
        ' any "/". The new text ends in "/", so together they form "/>".
        endInsert = endInsert.Substring(endInsert.IndexOf(">"))
        Dim strProbingPaths As String = "<probing privatePath=""" & SerialisierBinPfade(listeFürBinPfade) & """/"

        strBuilder = begInsert & strProbingPaths & endInsert

        ' The new text is written beside the old file first, so a failed write keeps the old
        ' config file.
        System.IO.File.WriteAllText(sAppConfig & ".neu", strBuilder)
        ' The old file is deleted first because File.Move does not overwrite an existing target.
        File.Delete(sAppConfig)
        File.Move(sAppConfig & ".neu", sAppConfig)
    End Sub

    ''' <summary>
    ''' Joins the folders with semicolons and trims the trailing one. For example, {"bin",
    ''' "plugins"} gives "bin;plugins", and an empty list gives an empty string.
    ''' </summary>
    Private Shared Function SerialisierBinPfade(listeFürBinPfade As List(Of String)) As String

        Dim strBuilder As String = String.Empty

        For Each bp As String In listeFürBinPfade
            strBuilder &= bp & ";"
        Next

        Return strBuilder.Trim(";"c)

    End Function


End Class
