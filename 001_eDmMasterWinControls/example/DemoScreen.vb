''' <summary>A screen of the host, built on the library's ucBase.</summary>
Public Class DemoScreen
    Inherits ucBase

    Public Sub New()
        ProgramTitle = "Demo screen (ucBase)"
        Size = New Size(668, 548)
        Dim info As New Label With {.Text = "Click the close box at the top right.", .AutoSize = True, .Location = New Point(20, 60)}
        Controls.Add(info)
        ' picClose is Friend and hidden; the host shows it through the public Controls tree.
        Controls.Find("picClose", True)(0).Location = New Point(644, 4)
        Controls.Find("picClose", True)(0).Visible = True
    End Sub
End Class
