' Stand-in for ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm, the maker's base form, which no
' registry serves: a Form with the status label lblStatus and bnShowInfoPanel, which shows or hides it.
Namespace ALVEDOR.Basics.Controls.bnNETForm

    Public Class clsBnNETForm
        Inherits Form

        Public ReadOnly lblStatus As New Label

        Public Sub New()
            lblStatus.Name = "lblStatus"
            lblStatus.BorderStyle = BorderStyle.Fixed3D
            lblStatus.TextAlign = ContentAlignment.MiddleLeft
            lblStatus.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            Controls.Add(lblStatus)
        End Sub

        Public Property bnShowInfoPanel() As Boolean
            Get
                Return lblStatus.Visible
            End Get
            Set(ByVal value As Boolean)
                lblStatus.Visible = value
            End Set
        End Property

    End Class

End Namespace
