' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the Pocket PC's soft keyboard, which exists
' only on the device. It keeps the Enabled state and tells of each change; no keyboard is shown.
Namespace Microsoft.WindowsCE.Forms
    Public Class InputPanel
        Private isEnabled As Boolean

        Public Event EnabledChanged As EventHandler

        Public Property Enabled() As Boolean
            Get
                Return isEnabled
            End Get
            Set(ByVal value As Boolean)
                If value = isEnabled Then Return
                isEnabled = value
                RaiseEvent EnabledChanged(Me, EventArgs.Empty)
            End Set
        End Property
    End Class
End Namespace
