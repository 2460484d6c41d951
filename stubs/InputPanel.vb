' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the soft keyboard of the device: there is
' none here, so it only keeps its Enabled state and raises EnabledChanged.
Namespace Global.Microsoft.WindowsCE.Forms

    Public Class InputPanel
        Inherits System.ComponentModel.Component

        Private mEnabled As Boolean
        Public Event EnabledChanged As EventHandler

        Public Property Enabled() As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                If value <> mEnabled Then
                    mEnabled = value
                    RaiseEvent EnabledChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property
    End Class

End Namespace
