' Draws a flat custom tab. The caption is centred, and a 3D border is built from BorderColor and
' two darker shades of it. Paint and OnInvalidated both call Draw, which draws straight onto a
' Graphics from CreateGraphics. An active tab is drawn full height and open at the bottom. An
' inactive tab sits 2 pixels lower and is closed by a bottom line. Setting Active or BorderColor
' does not repaint the tab by itself; the change shows at the next paint or invalidation.
Imports System.ComponentModel

Public Class Tab
    Inherits Control

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Base colour of the border. The two darker shades used in Draw are derived from it.
    ''' </summary>
    Private _BorderColor As Color = SystemColors.ControlLightLight

    <DescriptionAttribute("邊框的顏色"), CategoryAttribute("自訂屬性")> _
    Public Property BorderColor() As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal Value As Color)
            _BorderColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Chooses between the open, full-height tab outline and the lowered, closed one.
    ''' </summary>
    Private _Active As Boolean = False

    <Description("執行狀態"), Category("自訂屬性")> _
    Public Property Active() As Boolean
        Get
            Return _Active
        End Get
        Set(ByVal Value As Boolean)
            _Active = Value
        End Set
    End Property

    Private Sub Tab_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Draw(e.ClipRectangle)
    End Sub

    ''' <summary>
    ''' Draws the whole tab at once, whatever part is invalid; MyBase is not called, so Invalidated
    ''' handlers are not raised.
    ''' </summary>
    Protected Overrides Sub OnInvalidated(ByVal e As System.Windows.Forms.InvalidateEventArgs)
        Draw(e.InvalidRect)
    End Sub

    ''' <summary>
    ''' The background is never filled here. The text and lines are drawn over whatever the control
    ''' already shows. In the active branch the rectangle passed in is not used.
    ''' </summary>
    Private Sub Draw(ByVal ClipRectangle As Rectangle)
        Dim BrushText As New SolidBrush(ForeColor)
        Dim g As Graphics = CreateGraphics
        Dim textSize As SizeF = g.MeasureString(Text, Font)
        g.DrawString(Text, Font, BrushText, (Width - textSize.Width) / 2, (Height - textSize.Height) / 2)

        Dim penLightLight As New Pen(_BorderColor)
        ' The shadow pens are the border colour at one half and one quarter strength. For example,
        ' (200,100,60) gives (100,50,30) and (50,25,15).
        Dim penMiddleShadow As New Pen(Color.FromArgb(_BorderColor.R / 2, _BorderColor.G / 2, _BorderColor.B / 2))
        Dim penDarkDark As New Pen(Color.FromArgb(_BorderColor.R / 4, _BorderColor.G / 4, _BorderColor.B / 4))
        If _Active Then
            ' Active outline: a top edge with 2-pixel corner bevels, a light left edge, and a
            ' dark/medium double line on the right. No bottom line is drawn, so the tab appears
            ' joined to what lies below.
            g.DrawLine(penLightLight, New Point(2, 0), New Point(Width - 3, 0))
            g.DrawLine(penLightLight, New Point(2, 0), New Point(0, 2))
            g.DrawLine(penLightLight, New Point(0, 2), New Point(0, Height - 1))
            g.DrawLine(penDarkDark, New Point(Width - 1, 2), New Point(Width - 1, Height))
            g.DrawLine(penMiddleShadow, New Point(Width - 2, 2), New Point(Width - 2, Height))
            g.DrawLine(penDarkDark, New Point(Width - 3, 0), New Point(Width - 1, 2))
        Else
            ' The box follows the control whatever part of it is repainted: a 24-high tab has its
            ' top at y=2.
            ClipRectangle = New Rectangle(0, 0, Width, Height - 2)
            g.DrawLine(penLightLight, New Point(2, Height - ClipRectangle.Height), New Point(ClipRectangle.Width - 3, Height - ClipRectangle.Height))
            g.DrawLine(penLightLight, New Point(2, Height - ClipRectangle.Height), New Point(0, Height - ClipRectangle.Height + 2))
            g.DrawLine(penLightLight, New Point(0, Height - ClipRectangle.Height + 2), New Point(0, Height - 1))
            ' This closing bottom line is drawn only for inactive tabs.
            g.DrawLine(penLightLight, New Point(0, Height - 1), New Point(ClipRectangle.Width, Height - 1))
            g.DrawLine(penDarkDark, New Point(ClipRectangle.Width - 1, Height - ClipRectangle.Height + 2), New Point(ClipRectangle.Width - 1, Height))
            g.DrawLine(penMiddleShadow, New Point(ClipRectangle.Width - 2, Height - ClipRectangle.Height + 2), New Point(ClipRectangle.Width - 2, Height))
            g.DrawLine(penDarkDark, New Point(ClipRectangle.Width - 3, Height - ClipRectangle.Height), New Point(ClipRectangle.Width - 1, Height - ClipRectangle.Height + 2))
        End If
        g.Dispose()
        BrushText.Dispose()
        penLightLight.Dispose()
        penMiddleShadow.Dispose()
        penDarkDark.Dispose()
    End Sub
End Class
