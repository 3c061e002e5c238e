' Stand-in for ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton, the maker's button, which no
' registry serves: a Button with the bn* properties the designer sets. It shows bnImage, and while the
' mouse is over it, bnInfoObject shows bnInfoText.
Namespace ALVEDOR.Basics.Controls.bnNETButton

    Public Class clsBnNETButton
        Inherits Button

        Public Enum enuAppearance
            StandardButton
        End Enum

        Public Enum enuBnWinStyle
            Standard
        End Enum

        Public Enum enuStandardButton
            Play
            [Stop]
            Save
            Help
            Close
        End Enum

        Public Property bnAppearance As enuAppearance
        Public Property bnWinStyle As enuBnWinStyle
        Public Property bnStandardButton As enuStandardButton
        Public Property bnImageDisabled As Bitmap
        Public Property bnImageDown As Bitmap
        Public Property bnInfoObject As Control
        Public Property bnInfoText As String
        Public Shadows Property IsDefault As Boolean
        Public Property bnValue As Boolean

        Public Property bnImage() As Bitmap
            Get
                Return CType(Image, Bitmap)
            End Get
            Set(ByVal value As Bitmap)
                Image = value
                ImageAlign = ContentAlignment.MiddleLeft
            End Set
        End Property

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            MyBase.OnMouseEnter(e)
            If bnInfoObject IsNot Nothing Then bnInfoObject.Text = bnInfoText
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            If bnInfoObject IsNot Nothing Then bnInfoObject.Text = ""
        End Sub

    End Class

End Namespace
