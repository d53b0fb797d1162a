' Defines three custom WinForms controls that paint by drawing on a Graphics from CreateGraphics
' rather than on the paint event's Graphics. Line draws a horizontal rule in one of three
' LineStyle values. It redraws when a style property changes, on Paint and on invalidation.
' MyDataGrid applies a fixed color and font scheme to a DataGrid and its table styles, and turns
' the caption and first header silver when disabled. MyTab is a tab face whose Active flag chooses
' its background and cursor, and its hover and leave handlers recolor only inactive tabs.
Imports System.ComponentModel
Public Enum LineStyle
    [Single]
    [Double]
    SingleShadow
End Enum
Public Class Line
    Inherits Control
    ''' <summary>
    ''' Selects which extra line, if any, DrawLine adds below the base line at y = 0.
    ''' </summary>
    Private _LineStyle As LineStyle = LineStyle.Single '線條型式
    ''' <summary>
    ''' Color of the line at y = 1, used only by the SingleShadow style.
    ''' </summary>
    Private _ShdowColor As Color = SystemColors.ControlLightLight '陰影色
    <Category("自訂屬性"), Description("線條的型式")> _
    Public Property LineStyle() As LineStyle
        Get
            Return _LineStyle
        End Get
        Set(ByVal value As LineStyle)
            _LineStyle = value
            ' Redraws at once so the new style shows without waiting for a repaint.
            DrawLine()
        End Set
    End Property
    <Category("自訂屬性"), Description("線條的陰影的顏色")> _
    Public Property ShdowColor() As Color
        Get
            Return _ShdowColor
        End Get
        Set(ByVal value As Color)
            _ShdowColor = value
            DrawLine()
        End Set
    End Property

    Public Sub New()
        ' Default line color; the base line and the Double second line both use ForeColor.
        ForeColor = SystemColors.ControlDark
    End Sub

    Private Sub Line_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        DrawLine()
    End Sub
    ''' <summary>
    ''' Redraws the line on every invalidation of the control.
    ''' </summary>
    Protected Overrides Sub OnInvalidated(ByVal e As System.Windows.Forms.InvalidateEventArgs)
        DrawLine()
    End Sub

    ''' <summary>
    ''' Always draws the base line across the full width at y = 0. Double adds a second ForeColor
    ''' line at y = 2, leaving a one-pixel gap, and SingleShadow adds a ShdowColor line right
    ''' beneath at y = 1. Single adds nothing. Example: with Width 100 and Double, the lines run
    ''' from (0,0) to (100,0) and from (0,2) to (100,2).
    ''' </summary>
    Private Sub DrawLine()
        Dim p As New Pen(ForeColor)
        Dim g As Graphics = CreateGraphics()
        g.DrawLine(p, 0, 0, Width, 0)
        Select Case _LineStyle
            Case LineStyle.Single
            Case LineStyle.Double
                g.DrawLine(p, 0, 2, Width, 2)
            Case LineStyle.SingleShadow
                ' Reuses the same pen, recolored, for the shadow line.
                p.Color = _ShdowColor
                g.DrawLine(p, 0, 1, Width, 1)
        End Select
        ' Both the Graphics and the pen are created on each call, so both are disposed here.
        g.Dispose()
        p.Dispose()
    End Sub
End Class
Public Class MyDataGrid
    Inherits DataGrid

    ''' <summary>
    ''' Sets the grid-level look; table styles carry their own header and row settings, which
    ''' GenerateTableStyles sets.
    ''' </summary>
    Private Sub SetSkin()
        Me.AlternatingBackColor = Color.Lavender
        Me.BackColor = Color.WhiteSmoke
        Me.BackgroundColor = Color.WhiteSmoke
        Me.CaptionBackColor = Color.Lavender
        Me.CaptionFont = New Font("Tahoma", 8)
        Me.CaptionForeColor = Color.Brown
        Me.FlatMode = True
        Me.Font = New Font("Tahoma", 8)
        Me.ForeColor = Color.MidnightBlue
        Me.GridLineColor = Color.Gainsboro
        Me.HeaderBackColor = Color.LightSteelBlue
        Me.HeaderFont = New Font("Tahoma", 8, FontStyle.Regular)
        Me.HeaderForeColor = SystemColors.ControlText
        Me.LinkColor = Color.Teal
        Me.ParentRowsBackColor = Color.Gainsboro
        Me.ParentRowsForeColor = Color.MidnightBlue
        Me.PreferredRowHeight = 22
        Me.RowHeaderWidth = 25
        Me.SelectionBackColor = Color.CadetBlue
        Me.SelectionForeColor = Color.WhiteSmoke
    End Sub
    Public Sub New()
        SetSkin()
    End Sub

    ''' <summary>
    ''' When enabled, sets a lavender caption and a light steel blue header on the first table
    ''' style; when disabled, sets both to silver. Only TableStyles(0) is changed, so other table
    ''' styles keep their header color.
    ''' </summary>
    Private Function SetCaptionBackColor() As Color
        If Me.Enabled Then
            Me.CaptionBackColor = Color.Lavender
            If Me.TableStyles.Count <> 0 Then
                Me.TableStyles(0).HeaderBackColor = Color.LightSteelBlue
            End If
        Else
            Me.CaptionBackColor = Color.Silver
            If Me.TableStyles.Count > 0 Then
                Me.TableStyles(0).HeaderBackColor = Color.Silver
            End If
        End If
    End Function
    ''' <summary>
    ''' Reapplies the grid skin, then styles every table style present at the time of the call, so
    ''' it must run after table styles are added. It ends by applying the enabled or disabled colors
    ''' so that a disabled grid stays silver.
    ''' </summary>
    Public Sub GenerateTableStyles()
        SetSkin()
        Dim DataGridTableStyle1 As DataGridTableStyle
        For Each DataGridTableStyle1 In Me.TableStyles
            DataGridTableStyle1.AllowSorting = False
            DataGridTableStyle1.AlternatingBackColor = Color.Lavender
            DataGridTableStyle1.GridLineColor = Color.Silver
            DataGridTableStyle1.HeaderBackColor = Color.LightSteelBlue
            DataGridTableStyle1.HeaderFont = New Font("Tahoma", 8, FontStyle.Regular)
            DataGridTableStyle1.HeaderForeColor = SystemColors.ControlText
            DataGridTableStyle1.PreferredRowHeight = 22
            ' Table style row headers are 30 wide, while the grid-level RowHeaderWidth is 25.
            DataGridTableStyle1.RowHeaderWidth = 30
            DataGridTableStyle1.SelectionBackColor = Color.CadetBlue
        Next
        SetCaptionBackColor()
    End Sub

    ''' <summary>
    ''' Keeps the caption and header colors in step with Enabled.
    ''' </summary>
    Private Sub MyDataGrid_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        SetCaptionBackColor()
    End Sub
End Class
Public Class MyTab
    Inherits Control
    ''' <summary>
    ''' When True the tab uses ActiveColor and the default cursor. When False it uses
    ''' StaticBackColor and a hand cursor, and hover recoloring applies.
    ''' </summary>
    Private _Active As Boolean = False
    Private _ActiveColor As Color = Color.White
    Private _StaticBackColor As Color = SystemColors.Control
    Private _MouseMoveColor As Color = Color.FromArgb(187, 194, 214)
    Private _BorderColor As Color = SystemColors.ControlDarkDark

    <Category("自訂屬性"), Description("執行狀態")> _
    Public Property Active() As Boolean
        Get
            Return _Active
        End Get
        Set(ByVal value As Boolean)
            _Active = value
            If value Then
                ' ActiveColor is read only here, so changing it later doesn't recolor an active
                ' tab until Active is set again.
                Me.BackColor = Me.ActiveColor
                Me.Cursor = Cursors.Default
            Else
                Me.BackColor = _StaticBackColor
                Me.Cursor = Cursors.Hand
            End If
            Draw()
        End Set
    End Property
    <Category("自訂屬性"), Description("正在執行中Tab的底色")> _
    Public Property ActiveColor() As Color
        Get
            Return _ActiveColor
        End Get
        Set(ByVal value As Color)
            ' Only stores the value; no redraw happens.
            _ActiveColor = value
        End Set
    End Property
    <Category("自訂屬性"), Description("邊框的顏色")> _
    Public Property BorderColor() As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As Color)
            _BorderColor = value
        End Set
    End Property
    <Category("自訂屬性"), Description("未執行中靜止時的顏色")> _
    Public Property StaticBackColor() As Color
        Get
            Return _StaticBackColor
        End Get
        Set(ByVal value As Color)
            _StaticBackColor = value
        End Set
    End Property
    <Category("自訂屬性"), Description("滑鼠移至上方時的顏色")> _
    Public Property MouseMoveColor() As Color
        Get
            Return _MouseMoveColor
        End Get
        Set(ByVal value As Color)
            _MouseMoveColor = value
        End Set
    End Property

    ''' <summary>
    ''' Paint and invalidation pass a rectangle, but Draw paints the whole face whatever rectangle
    ''' it gets.
    ''' </summary>
    Private Sub MyTab_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Draw(e.ClipRectangle)
    End Sub
    Protected Overrides Sub OnInvalidated(ByVal e As System.Windows.Forms.InvalidateEventArgs)
        Draw(e.InvalidRect)
    End Sub

    Private Sub Draw()
        Draw(New Rectangle(0, 0, Width, Height))
    End Sub
    ''' <summary>
    ''' Text uses ForeColor when enabled and SystemColors.Control when disabled. It is centered from
    ''' its measured size: with Width 80, Height 24 and text 40x14, it starts at (20, 5). The left,
    ''' top, right and bottom border edges follow, all in BorderColor.
    ''' </summary>
    Private Sub Draw(ByVal ClipRectangle As Rectangle)
        Dim b As SolidBrush
        If Enabled Then
            b = New SolidBrush(ForeColor)
        Else
            b = New SolidBrush(SystemColors.Control)
        End If
        Dim P1, P2 As Point
        '繪制邊框
        Dim g As Graphics = CreateGraphics()
        Dim s As SizeF = g.MeasureString(Text, Font)
        With g
            .DrawString(Text, Font, b, (Width - s.Width) / 2, (Height - s.Height) / 2)
            Dim p As New Pen(_BorderColor)
            P1 = New Point(0, 0)
            P2 = New Point(0, Height - 1)
            .DrawLine(p, P1, P2)
            P1 = New Point(1, 0)
            P2 = New Point(Width - 2, 0)
            .DrawLine(p, P1, P2)

            P1 = New Point(Width - 1, 0)
            ' The right edge runs to Height, one row past the last row (Height - 1) of the other
            ' edges.
            P2 = New Point(Width - 1, Height)
            .DrawLine(p, P1, P2)

            P1 = New Point(0, Height - 1)
            P2 = New Point(Width - 2, Height - 1)
            .DrawLine(p, P1, P2)
            p.Dispose()
        End With
        g.Dispose()
        b.Dispose()
    End Sub

    ''' <summary>
    ''' Hover highlight applies only to inactive tabs; MouseLeave restores StaticBackColor.
    ''' </summary>
    Private Sub MyTab_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If Not _Active Then
            Me.BackColor = MouseMoveColor
        End If
    End Sub

    Private Sub MyTab_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        If Not _Active Then
            Me.BackColor = StaticBackColor
        End If
    End Sub

    ''' <summary>
    ''' Redraws the whole face so the text switches between ForeColor and the disabled color.
    ''' </summary>
    Private Sub MyTab_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        Draw(New Rectangle(0, 0, Width, Height))
    End Sub
End Class
