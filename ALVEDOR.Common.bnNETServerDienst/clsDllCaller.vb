Imports System.Reflection
Imports ALVEDOR.Common.bnNETServerDienst.bnNETServiceBasis
''' <summary>
''' Diese Klasse wird als Konstruktor mit der Klassenbeschreibung clsDllElement aus der config.xml in ein Thread 
''' gespeichert. Die Klasse läd entsprechende Dll-Library und startet darin die enthaltene Klasse "IServiceDll"
''' via Reflection. Die enthaltene Klasse muss eine Sub "startService" implementieren und kann optional eine 
''' Sub "init" implementieren.
''' </summary>
''' <remarks></remarks>
Public Class clsDllCaller

    Private oDll As clsDllElement
    Private oDllStartKlasse As Type
    Private oInstance As Object = New Object

    ''' <summary>
    ''' Dll-Namensrückgabe
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Name() As String
        Get
            Return oDll.dllName
        End Get
    End Property

    Public Sub New(ByVal oDll As clsDllElement)
        Me.oDll = oDll
    End Sub

    ''' <summary>
    ''' Die Hauptmethode der Klasse. Sie lädt die in der config.xml beschriebene Dll-Library, initialisiert sie via "init" und startet sie via "startService"
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub run()
        Try
            ' This is only a starting value. loadDll overwrites both oDllStartKlasse and oInstance
            ' by reference.
            oDllStartKlasse = Me.GetType
            ' A failed load is already logged inside loadDll. The exception here ends run before
            ' init or startService is attempted.
            If Not loadDll(oDllStartKlasse, oInstance) Then
                Throw New Exception("Laden der Dll " & oDll.dllName & " fehlgeschlagen.")
            End If

            ' init always runs before startService. A failed init is logged and startService still
            ' runs.
            initDll(oDllStartKlasse, oInstance)
            ' When stopDienst aborts this thread, the ThreadAbortException is caught without
            ' logging.
            startDll(oDllStartKlasse, oInstance)
        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            clsEventLogger.logEvent(ex, "bnNETServer")
        End Try
    End Sub

    ''' <summary>
    ''' Initialisieren der durch das xmlFile beschriebenen Dll
    ''' </summary>
    ''' <param name="oDllStartKlasse">Instanz der Dll-Klasse</param>
    ''' <param name="oInstance">Den Konstruktor der Dll</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Diese Funktion wird normalerweise vor dem Aufruf der startService-Methode der zu startenden Dll ausgeführt
    ''' und konfiguriert daher sowohl die zu startende Dll als auch künftige Verhalten des bnNETService.
    ''' Je Dll kann ein String-Array hinterlegt werden. Es kann nur 1 String-Array hinterlegt werden, aber in dem 
    ''' Array kann nahezu beliebig viele Parameter gespeichert liegen.
    ''' </remarks>
    Private Function initDll(ByRef oDllStartKlasse As Type, ByRef oInstance As Object) As Boolean
        Try
            ' With no public init method, GetMethod returns Nothing. The resulting exception is
            ' logged and False is returned.
            Dim oMethod As MethodInfo = oDllStartKlasse.GetMethod("init")

            ' The argument array is sized to init's own parameter count. Only the first slot gets
            ' a value, the first configured parameter, and the rest stay Nothing. Example: init(a,
            ' b) receives Params(0) and Nothing; an init without parameters receives none.
            Dim arParams(oMethod.GetParameters.Length - 1) As Object

            If arParams.Length > 0 Then arParams(0) = oDll.Params(0)
            oMethod.Invoke(oInstance, arParams)
        Catch ex As Exception
            clsEventLogger.logEvent(ex, "Initialisieren der Programmbibliothek: " & oDll.dllName & vbCrLf & New String("-", 15) & vbCrLf, "bnNETServer")
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Starten der enthaltenen Klasse in der durch die config.xml beschriebenen Dll-Library.
    ''' </summary>
    ''' <param name="oDllStartKlasse">Enthaltene Klasse der Dll-Library</param>
    ''' <param name="oInstance">Aufrufinstanz der Dll-Library</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Beim Start der enthaltenen Klasse wird keine Parameterliste übergeben.
    ''' </remarks>
    Private Function startDll(ByRef oDllStartKlasse As Type, ByRef oInstance As Object) As Boolean
        Try
            Dim oMethod As MethodInfo = oDllStartKlasse.GetMethod("startService")
            ' startService is called without arguments, so it must take none.
            oMethod.Invoke(oInstance, Nothing)
        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            clsEventLogger.logEvent(ex, "Starten der Programmbibliothek: " & oDll.dllName & vbCrLf & New String("-", 15) & vbCrLf & oDll.Params(1) & "; " & oDll.Params(0), "bnNETServer")
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Lädt die unterhalb des xmlFile beschriebene Dll
    ''' </summary>
    ''' <param name="oDllStartKlasse">Variable Type als Inhalt der (System.PluginDllStartKlasse) </param>
    ''' <param name="oInstance">Variable Object als Inhalt der Instanz (oInstance)</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Für das idealisierte Laden von beliebigen Dlls.
    ''' </remarks>
    Private Function loadDll(ByRef oDllStartKlasse As Type, ByRef oInstance As Object) As Boolean
        Dim arDllClasses As ArrayList 'In dieser Liste befinden sich alle Klassen, welche zur Laufzeit aufgerufen werden können.
        Dim oAssembly As Reflection.Assembly
        Dim arrPluginTypes() As Type

        Try
            arDllClasses = New ArrayList

            ' The file is loaded from the configured path. A missing file ends in the
            ' FileNotFoundException branch.
            oAssembly = Assembly.LoadFrom(oDll.Path)
            arrPluginTypes = oAssembly.GetTypes

            'Laden der Klassen, welche das IServiceDll-Interface enthalten (muss!)
            For Each oTyp As Type In arrPluginTypes
                For Each oInterface As System.Type In oTyp.GetInterfaces
                    ' Interfaces are matched by simple name only, so an IServiceDll from any
                    ' namespace qualifies.
                    If oInterface.Name = "IServiceDll" Then
                        arDllClasses.Add(oTyp.FullName)
                    End If
                Next
            Next

            'Wenn keine passende Klasse gefunden wurde, welche das IServiceDll-Interface enthält, wird eine Exception geworfen.
            If arDllClasses.Count < 1 Then Throw New Exception("Keine passende Klasse innerhalb der Programmbibliothek " & oDll.dllName & "gefunden.")

        Catch ex As IO.FileLoadException
            clsEventLogger.logEvent(ex, "Fehler beim Laden der Programmbibliothek" & vbCrLf & New String("-", 15) & vbCrLf & oDll.Path, "bnNETServer")
            Return False
        Catch ex As IO.FileNotFoundException
            clsEventLogger.logEvent("Die angegebene Programmbibliothek wurde nicht gefunden." & vbCrLf & New String("-", 15) & vbCrLf & oDll.Path, "bnNETServer")
            Return False
        Catch ex As Exception
            clsEventLogger.logEvent(ex, oDll.Path, "bnNETServer")
            Return False
        End Try

        Try
            ' Only the first matching type is used when several types implement IServiceDll.
            oDllStartKlasse = oAssembly.GetType(CType(arDllClasses(0), String))

            ' CreateInstance needs a public parameterless constructor. Otherwise the failure is
            ' logged and False is returned.
            oInstance = Activator.CreateInstance(oDllStartKlasse)
        Catch ex As Exception
            clsEventLogger.logEvent(ex, "Instanziieren der Programmbibliothek: " & oDll.dllName, "bnNETServer")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Stoppt die Arbeit des Services nach Ablauf der TimeToLive
    ''' </summary>
    ''' <param name="iTimeToLive">MilliSekunden bis zum spätesten Stopp des Services</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function stopService(ByVal iTimeToLive As Integer) As Boolean
        Try

            ' The plug-in's stopService receives this caller and the timeout in milliseconds. It
            ' must take two parameters compatible with clsDllCaller and Integer.
            Dim arParams() As Object = {Me, iTimeToLive}

            ' oDllStartKlasse holds the plug-in type only after a successful load.
            Dim oMethod As MethodInfo = oDllStartKlasse.GetMethod("stopService")

            oMethod.Invoke(oInstance, arParams)

        Catch ex As Exception
            clsEventLogger.logEvent(ex, "Starten der Programmbibliothek: " & oDll.dllName & vbCrLf & New String("-", 15) & vbCrLf & oDll.Params(1) & "; " & oDll.Params(0), "bnNETServer")
            Return False
        End Try
        Return True
    End Function

End Class
