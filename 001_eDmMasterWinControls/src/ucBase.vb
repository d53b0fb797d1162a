' Provides a base panel with a title label, a close picture and a framed content area.
' ProgramTitle forwards to the label's text. Clicking the close picture first tells the main form
' when the control is hosted inside it. The control then removes itself from its parent. OnPaint
' draws a gray/dark-blue frame with a two-line light-steel-blue shadow. The frame starts at the
' title label's left edge and the title panel's bottom, and ends at the fixed coordinates in
' _Width and _Height rather than at the control's size.
Imports System.ComponentModel


Public Class ucBase
    Inherits System.Windows.Forms.UserControl


    <Description("取得或設定程式標題"), Category("i-Freelancer")> _
    Public Property ProgramTitle() As String
        Get
            Return ProgramTitle1.Text
        End Get
        Set(ByVal Value As String)
            ProgramTitle1.Text = Value
        End Set
    End Property

    ' 視窗右邊緣寬度_Width           
    Dim _Width As Integer = 660
    ''' <summary>
    ''' Fixed y of the frame's bottom edge. Like _Width, it does not follow resizing.
    ''' </summary>
    Dim _Height As Integer = 540

    Private Sub picClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picClose.Click
        ' The type is checked by its full name before the cast, so the cast to frmMainBase runs
        ' only when the grandparent is that form. The notification must happen before Remove,
        ' because Me.Parent is no longer this container afterwards.
        If (Me.Parent.Parent.GetType().ToString() = "eDmMaster.frmMain") Then
            CType(Me.Parent.Parent, frmMainBase).ChildControlClose()
        End If
        Me.Parent.Controls.Remove(Me)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        Dim pen As System.Drawing.Pen
        Dim p1, p2 As System.Drawing.Point

        pen = New Pen(Color.LightGray, 1)
        ' The frame's top-left corner is at the title label's left edge and just below the title
        ' panel.
        p1 = New Point(ProgramTitle1.Left, PanelTitle.Height)
        p2 = New Point(_Width, PanelTitle.Height)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()

        pen = New Pen(Color.LightGray, 1)
        p1 = New Point(ProgramTitle1.Left, PanelTitle.Height)
        p2 = New Point(ProgramTitle1.Left, _Height)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()

        pen = New Pen(Color.DarkBlue, 1)
        p1 = New Point(ProgramTitle1.Left, _Height)
        p2 = New Point(_Width, _Height)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()

        ' The shadow lines are shifted by 1 and then 2 pixels on both axes. With the defaults the
        ' bottom edge is at y=540 (dark blue), then 541 and 542 (steel blue), reaching x=661 and
        ' 662.
        Dim pixelOffset As Integer = 1

        pen = New Pen(Color.LightSteelBlue, 1)
        p1 = New Point(ProgramTitle1.Left + pixelOffset, _Height + pixelOffset)
        p2 = New Point(_Width + pixelOffset, _Height + pixelOffset)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()

        pixelOffset = 2

        pen = New Pen(Color.LightSteelBlue, 1)
        p1 = New Point(ProgramTitle1.Left + pixelOffset, _Height + pixelOffset)
        p2 = New Point(_Width + pixelOffset, _Height + pixelOffset)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()


        pen = New Pen(Color.DarkBlue, 1)
        p1 = New Point(_Width, PanelTitle.Height)
        p2 = New Point(_Width, _Height)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()

        pixelOffset = 1
        pen = New Pen(Color.LightSteelBlue, 1)
        p1 = New Point(_Width + pixelOffset, PanelTitle.Height + pixelOffset)
        p2 = New Point(_Width + pixelOffset, _Height + pixelOffset)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()

        pixelOffset = 2
        pen = New Pen(Color.LightSteelBlue, 1)
        p1 = New Point(_Width + pixelOffset, PanelTitle.Height + pixelOffset)
        p2 = New Point(_Width + pixelOffset, _Height + pixelOffset)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()
    End Sub

End Class
