' Provides a title label that looks like a raised panel. It has a transparent background, a bold
' indigo font, centred text and a placeholder caption. OnPaint first lets the label draw its text.
' It then adds a light-gray top and left edge, and a dark-blue bottom and right edge set 4 pixels
' in from the control's size, with two light-steel-blue lines beyond them as a shadow. Moving the
' mouse over the label tints its background, and leaving it restores transparency.
' DrawTitleBgColor paints one extra line outside the paint cycle.
Imports System.Drawing
Public Class ProgramTitle
    Inherits System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()
        Me.BackColor = Color.Transparent
        ' The trailing byte is the GDI character set passed with the font.
        Me.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ForeColor = Color.Indigo
        Me.Text = "程 式 標 題"
        Me.TextAlign = System.Drawing.ContentAlignment.MiddleCenter        
    End Sub


    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The base draws the text and background first, so the frame lines below are painted on
        ' top of them.
        MyBase.OnPaint(e)

        Dim pen As System.Drawing.Pen
        Dim p1, p2 As System.Drawing.Point

        pen = New Pen(Color.LightGray, 1)
        p1 = New Point(0, 0)
        p2 = New Point(Me.Width - 4, 0)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()


        pen = New Pen(Color.LightGray, 1)
        p1 = New Point(0, 0)
        p2 = New Point(0, Me.Height - 4)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()


        ' The dark edges stop at Width-4 and Height-4. That leaves 3 pixels for the shadow. For a
        ' 100×30 label, the bottom line runs along y=26 from x=0 to 96.
        pen = New Pen(Color.DarkBlue, 1)
        p1 = New Point(0, Me.Height - 4)
        p2 = New Point(Me.Width - 4, Me.Height - 4)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()

        ' Each shadow line moves one pixel down and right. With 100×30 this is y=27 (x 1–97), then
        ' y=28 (x 2–98), which slants the shadow's ends.
        pen = New Pen(Color.LightSteelBlue, 1)
        p1 = New Point(1, Me.Height - 3)
        p2 = New Point(Me.Width - 3, Me.Height - 3)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()

        pen = New Pen(Color.LightSteelBlue, 1)
        p1 = New Point(2, Me.Height - 2)
        p2 = New Point(Me.Width - 2, Me.Height - 2)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()


        pen = New Pen(Color.DarkBlue, 1)
        p1 = New Point(Me.Width - 4, 0)
        p2 = New Point(Me.Width - 4, Me.Height - 4)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()

        pen = New Pen(Color.LightSteelBlue, 1)
        p1 = New Point(Me.Width - 3, 1)
        p2 = New Point(Me.Width - 3, Me.Height - 3)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()

        pen = New Pen(Color.LightSteelBlue, 1)
        p1 = New Point(Me.Width - 2, 2)
        p2 = New Point(Me.Width - 2, Me.Height - 2)
        e.Graphics.DrawLine(pen, p1, p2)
        pen.Dispose()

    End Sub

    ''' <summary>
    ''' Draws through CreateGraphics rather than during a paint, so the line is painted over again
    ''' whenever OnPaint runs next.
    ''' </summary>
    Public Sub DrawTitleBgColor()
        Dim p1, p2 As System.Drawing.Point
        Dim pen As System.Drawing.Pen
        pen = New Pen(Color.FromArgb(202, 202, 203))
        p1 = New Point(0, Me.Height - 2)
        p2 = New Point(Me.Width, Me.Height - 2)
        Dim g As Graphics = Me.CreateGraphics
        g.DrawLine(pen, p1, p2)
        g.Dispose()
        pen.Dispose()
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' MyBase.OnMouseMove is not called, so MouseMove handlers attached to this label are not
        ' raised. The tint also stays set until OnMouseLeave.
        Me.BackColor = Color.LavenderBlush
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        Me.BackColor = Color.Transparent
        MyBase.OnMouseLeave(e)
    End Sub

End Class
