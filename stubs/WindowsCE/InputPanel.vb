' Stand-in for the Windows CE device's Microsoft.WindowsCE.Forms.InputPanel, the Pocket PC soft
' keyboard: a fixed strip at the bottom of a 240x320 screen that is up while Enabled is True.
Public Class InputPanel
    Private myEnabled As Boolean

    Public Event EnabledChanged As EventHandler

    Public Property Enabled() As Boolean
        Get
            Return myEnabled
        End Get
        Set(ByVal value As Boolean)
            If value = myEnabled Then Return
            myEnabled = value
            RaiseEvent EnabledChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public ReadOnly Property Bounds() As Rectangle
        Get
            Return New Rectangle(0, 240, 240, 80)
        End Get
    End Property
End Class
