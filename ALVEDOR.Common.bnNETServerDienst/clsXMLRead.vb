Imports System.Xml

''' <summary>
''' Liest die config.xml und erzeugt ein Array aus den enthaltenen clsDllElemente
''' </summary>
''' <remarks></remarks>
Public Class clsXMLRead

    Private sXMLFile As String
    Private oDllElements() As clsDllElement

    ''' <summary>
    ''' Initialisierung der Klasse via Übergabe der XMLFile.
    ''' </summary>
    ''' <param name="sXMLFile">Die Datei config.xml, idealerweise als Vollpfad angegeben.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sXMLFile As String)
        Me.sXMLFile = sXMLFile
    End Sub

    ''' <summary>
    ''' Name der auszulesenden XML-Datei.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property XMLFile() As String
        Get
            Return sXMLFile
        End Get
    End Property

    Public ReadOnly Property DllElements() As clsDllElement()
        Get
            Return oDllElements
        End Get
    End Property

    ''' <summary>
    ''' Diese Funktion liest die config.xml aus, erzeugt für jedes enthaltene DllElement eine Instanz der Klasse clsDllElement
    ''' und gibt die Anzahl der enthaltenen Elemente als Integer zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function readingXML() As Integer

        Dim xmlreader As Xml.XmlTextReader
        Try
            xmlreader = New Xml.XmlTextReader(Me.sXMLFile)
            ' There is no resolver, so external resources referenced by the file are not fetched.
            xmlreader.XmlResolver = Nothing
        Catch
            Throw New Exception("Konfigurationsdatei nicht gefunden" & vbCrLf & New String("-", 15) & vbCrLf & Me.sXMLFile)
        End Try
        Dim iElements As Integer
        Dim arParams(2) As String
        Try

            iElements = -1

            ' Element names are never checked. The file must follow the exact order clsXMLWriter
            ' writes: Count, then for each DLL its Name, Path, Description and a Params block.
            xmlreader.ReadStartElement()
            iElements = xmlreader.ReadElementContentAsInt
            ' A Count of 0 gives an empty array and no loop pass, and the function then returns 0.
            ReDim oDllElements(iElements - 1)

            For i As Integer = 0 To iElements - 1
                ' A fresh array is needed for each element because the Params setter keeps the
                ' reference. Reusing one array would leave every element with the last entry's
                ' values.
                ReDim arParams(2)
                xmlreader.ReadStartElement()
                oDllElements(i) = New clsDllElement("", "")
                oDllElements(i).dllName = xmlreader.ReadElementContentAsString
                oDllElements(i).Path = xmlreader.ReadElementContentAsString
                oDllElements(i).Description = xmlreader.ReadElementContentAsString

                xmlreader.ReadStartElement()
                ' Exactly three param entries are read. A different number in the file throws and
                ' stops the service.
                arParams(0) = xmlreader.ReadElementContentAsString
                arParams(1) = xmlreader.ReadElementContentAsString
                arParams(2) = xmlreader.ReadElementContentAsString
                xmlreader.ReadEndElement()

                oDllElements(i).Params = arParams
                xmlreader.ReadEndElement()

            Next

        Catch ex As Exception
            bnNETServiceBasis.clsEventLogger.logEvent(ex, "bnNETServer")
            ' The original error goes only to the event log. Callers see just this generic
            ' exception.
            Throw New Exception("Dienst wird beendet!")
        Finally
            ' Closed on the error path too, so the file is not left open.
            xmlreader.Close()
            xmlreader = Nothing
        End Try

        Return iElements
    End Function

End Class
