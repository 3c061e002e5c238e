''' <summary>
''' Klasse sorgt für die Beschreibung eines abhängigen Dienstes.
''' </summary>

Public Class clsDllElement

    Private sDllName As String
    Private sDllDescription As String
    Private sDllPath As String
    ''' <summary>
    ''' Three slots, indices 0 to 2, matching the three param entries read from the config; the
    ''' Params setter can replace it with any array, including Nothing.
    ''' </summary>
    Private arParams(2) As String

    Public Property dllName() As String
        Get
            Return sDllName
        End Get
        Set(ByVal value As String)
            sDllName = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return sDllDescription
        End Get
        Set(ByVal value As String)
            sDllDescription = value
        End Set
    End Property

    Public Property Path() As String
        Get
            Return sDllPath
        End Get
        Set(ByVal value As String)
            sDllPath = value
        End Set
    End Property

    Public Property Params() As String()
        Get
            ' Nothing is answered with a new array of three empty strings, so callers can index 0
            ' to 2 without a null check; that array is not stored, so writes into it are lost.
            If arParams Is Nothing Then
                Return New String() {"", "", ""}
            End If
            Return arParams
        End Get
        Set(ByVal Value As String())
            arParams = Value
        End Set
    End Property

    Public Sub New(ByVal sDllName As String, ByVal sDllPath As String)
        ' Chains with an empty description.
        Me.New(sDllName, sDllPath, "")
    End Sub

    Public Sub New(ByVal sDllName As String, ByVal sDllPath As String, ByVal sDllDescription As String)
        Me.sDllName = sDllName
        Me.sDllPath = sDllPath
        Me.sDllDescription = sDllDescription
    End Sub
End Class
