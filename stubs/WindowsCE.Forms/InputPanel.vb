' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the Pocket PC soft keyboard (a device): here
' the machine's own keyboard types, so Enabled only records whether the panel is meant to be shown.
Namespace Microsoft.WindowsCE.Forms

    Public Class InputPanel
        Inherits System.ComponentModel.Component

        Private mEnabled As Boolean

        Public Sub New()
        End Sub

        Public Property Enabled() As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal Value As Boolean)
                mEnabled = Value
            End Set
        End Property

    End Class

End Namespace
