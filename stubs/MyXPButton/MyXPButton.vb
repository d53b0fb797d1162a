' Stand-in for the outside MyXPButton control library, which cannot be had here: a plain
' Button that takes the members the program's designers set. The shape and style are kept
' but drawn as an ordinary button.
Imports System.Drawing
Imports System.Windows.Forms

Namespace MyXPButton
    Public Class emunType
        Public Enum BtnShape
            Normal
            Rectangle
        End Enum
        Public Enum XPStyle
            [Default]
            Standard
            Gradient
            Bubble
            Style3
            XP
        End Enum
    End Class

    Public Class MyXPButton
        Inherits Button

        Public Property AdjustImageLocation As Point
        Public Property BtnShape As emunType.BtnShape
        Public Property BtnStyle As emunType.XPStyle
    End Class
End Namespace
