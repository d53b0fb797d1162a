''' <summary>
''' Base form that builds its designer controls and offers an empty, overridable ChildControlClose
''' hook.
''' </summary>
Public Class frmMainBase

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overridable Sub ChildControlClose()
    End Sub

End Class
