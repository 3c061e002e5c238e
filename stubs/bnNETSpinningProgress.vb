' Stand-in for ALVEDOR.Common.Controls.bnNETControls.bnNETSpinningProgress, the maker's progress
' ring, which no registry serves: it paints a ring of segments, the active one in ActiveSegmentColour,
' the TransistionSegment segments after it in TransistionSegmentColour, the rest in InactiveSegmentColour.
Namespace ALVEDOR.Common.Controls.bnNETControls

    Public Class bnNETSpinningProgress
        Inherits Control

        Private Const iSegmente As Integer = 12
        Private Const iAktiv As Integer = 0

        Public Property ActiveSegmentColour As Color = Color.DarkGreen
        Public Property TransistionSegmentColour As Color = Color.LightGreen
        Public Property InactiveSegmentColour As Color = Color.LightGray
        Public Property TransistionSegment As Integer

        Public Sub New()
            DoubleBuffered = True
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim fRadius As Single = Math.Min(Width, Height) / 2.0F
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            e.Graphics.TranslateTransform(Width / 2.0F, Height / 2.0F)

            For i As Integer = 0 To iSegmente - 1
                Dim iAbstand As Integer = (i - iAktiv + iSegmente) Mod iSegmente
                Dim oFarbe As Color = InactiveSegmentColour
                If iAbstand = 0 Then
                    oFarbe = ActiveSegmentColour
                ElseIf iAbstand <= TransistionSegment Then
                    oFarbe = TransistionSegmentColour
                End If

                Dim dWinkel As Double = 2 * Math.PI * i / iSegmente
                Dim fX As Single = CSng(Math.Sin(dWinkel)), fY As Single = -CSng(Math.Cos(dWinkel))
                Using oStift As New Pen(oFarbe, fRadius / 5)
                    e.Graphics.DrawLine(oStift, fX * fRadius * 0.45F, fY * fRadius * 0.45F, fX * fRadius * 0.9F, fY * fRadius * 0.9F)
                End Using
            Next
        End Sub

    End Class

End Namespace
