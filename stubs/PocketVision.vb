' Stand-in for the device library's PocketVision.ProgressControl: a bar of Ticks steps with the
' text of the current step; Close only hides it, so it can be shown again.
Namespace Global.PocketVision

    Public Class ProgressControl
        Inherits Control

        Public Ticks As Integer
        Private Posicao As Integer

        Public Sub New()
            Size = New Size(240, 40)
            Visible = False
        End Sub

        Public Shadows Sub Show()
            Posicao = 0
            MyBase.Show()
            BringToFront()
        End Sub

        Public Sub NextPosition(ByVal Texto As String)
            Posicao += 1
            Text = Texto
            Refresh()
        End Sub

        Public Sub Close()
            Hide()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.DrawString(Text, Font, Brushes.Black, 0, 0)
            e.Graphics.FillRectangle(Brushes.Navy, 0, Height - 12, Width * Math.Min(Posicao, Ticks) \ Math.Max(Ticks, 1), 12)
        End Sub
    End Class

End Namespace
