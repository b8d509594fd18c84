' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the device's soft keyboard. A desktop has a
' real keyboard, so it only keeps whether the program asked for the soft keyboard.
Namespace Microsoft.WindowsCE.Forms
    Public Class InputPanel
        Public Property Enabled As Boolean
    End Class
End Namespace
