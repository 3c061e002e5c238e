' Collects DLL descriptions in memory and writes them as an XML config file shaped as Elements,
' then Count, then per DLL Name, Path, Description and a Params block of param entries. Slot 0 of
' the array is an empty placeholder left by the constructor and by deleteAllElements, so real
' elements start at index 1, addElement returns that index, and Count is the length minus one.
' WriteXMLFile writes ASCII and closes the writer even when writing fails.
Imports System.IO, System.Xml

''' <summary>
''' Klasse gestattet Config-Files als XML-Datei zu erzeugen.
''' </summary>
''' <remarks></remarks>
Public Class clsXMLWriter

    Private arrElements As clsDllElement()
    Private sXMLPath As String

    ''' <summary>
    ''' Pfadfeld
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property xmlPath() As String
        Get
            Return sXMLPath
        End Get
    End Property

    Public Sub New(ByVal sXMLPath As String)
        ' The single slot holds Nothing and is skipped when writing; after two addElement calls
        ' Length is 3, with elements at indices 1 and 2.
        ReDim arrElements(0)
        Me.sXMLPath = sXMLPath
    End Sub

    Public Function addElement(ByVal sDLLName As String, ByVal sPath As String) As Integer
        ' With Params set to Nothing, the getter yields three empty strings, so three empty param
        ' entries are written.
        Return addElement(sDLLName, sPath, "", Nothing)
    End Function

    Public Function addElement(ByVal sDLLName As String, ByVal sPath As String, ByVal sDescription As String, ByVal aParams As String()) As Integer
        Dim iCount As Integer

        Try
            iCount = arrElements.Length
            ' Grows the array by one; the old length becomes the new index, so the first call on a
            ' fresh writer returns 1.
            ReDim Preserve arrElements(iCount)
            arrElements(iCount) = New clsDllElement(sDLLName, sPath, sDescription)
            arrElements(iCount).Params = aParams
        Catch ex As Exception
            iCount = -1
        End Try
        Return iCount
    End Function

    Public Function deleteAllElements() As Boolean
        'Löschen aller Elemente = Element.Length = 0
        Try
            ReDim arrElements(0)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function WriteXMLFile() As Boolean
        Dim xmlWriter As XmlWriter = Nothing

        Try

            xmlWriter = New xmlTextWriter(Me.sXMLPath, System.Text.Encoding.ASCII) 'ASCII wichtig w/n.NET für AddIns

            xmlWriter.WriteStartDocument(True)
            xmlWriter.WriteStartElement("Elements")
            xmlWriter.WriteElementString("Count", arrElements.Length - 1)

            For i As Integer = 1 To arrElements.Length - 1
                xmlWriter.WriteStartElement("DLL")
                xmlWriter.WriteElementString("Name", arrElements(i).dllName)
                xmlWriter.WriteElementString("Path", arrElements(i).Path)
                xmlWriter.WriteElementString("Description", arrElements(i).Description)
                xmlWriter.WriteStartElement("Params")
                ' Writes one param entry per array slot, while clsXMLRead reads exactly three per
                ' DLL.
                For j As Integer = 0 To arrElements(i).Params.Length - 1
                    xmlWriter.WriteElementString("param", arrElements(i).Params(j))
                Next
                xmlWriter.WriteEndElement()
                xmlWriter.WriteEndElement()
            Next

            xmlWriter.WriteEndElement()
            xmlWriter.WriteEndDocument()

        Catch ex As Exception
            Throw ex
        Finally
            ' Closed on the error path too, so the file is not left open.
            If xmlWriter IsNot Nothing Then xmlWriter.Close()
        End Try
        Return True

    End Function

End Class
