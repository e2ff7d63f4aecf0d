' Stands in for Microsoft.WindowsCE.Forms.InputPanel (the Pocket PC soft input panel). A desktop
' has a real keyboard, so the panel only keeps whether it is raised.
Namespace Microsoft.WindowsCE.Forms
    Public Class InputPanel
        Inherits System.ComponentModel.Component
        Public Property Enabled As Boolean
    End Class
End Namespace
