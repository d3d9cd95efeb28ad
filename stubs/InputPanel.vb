' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the Pocket PC's soft keyboard (SIP).
' A desktop has a real keyboard, so this only keeps the flag the forms set.
Namespace Microsoft.WindowsCE.Forms

    Public Class InputPanel
        Public Property Enabled As Boolean
    End Class

End Namespace
