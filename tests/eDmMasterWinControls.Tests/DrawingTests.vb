''' <summary>Line and Tab draw with CreateGraphics, so their pixels are read off the screen.</summary>
Public Class DrawingTests
    ''' <summary>
    ''' Reads the colours of the top n pixels in column x.
    ''' </summary>
    Shared Function Rows(b As Bitmap, x As Integer, n As Integer) As Integer()
        Return Enumerable.Range(0, n).Select(Function(y) Argb(b, x, y)).ToArray()
    End Function

    <Fact> Sub LineDrawsRowsOfEachStyle()
        Dim k = Color.Black.ToArgb(), fg = Color.Blue.ToArgb(), sh = Color.Red.ToArgb()
        ' One Line per LineStyle value, 4 pixels high and stacked 10 pixels apart; i comes from
        ' Select's index overload.
        Dim lines = [Enum].GetValues(GetType(LineStyle)).Cast(Of LineStyle).Select(
            Function(s, i) New Line With {.LineStyle = s, .ForeColor = Color.Blue, .ShdowColor = Color.Red,
                                          .BackColor = Color.Black, .Bounds = New Rectangle(10, 10 + 10 * i, 50, 4)}).ToArray()
        ' Form and lines are black behind the drawing, so any pixel not drawn reads black.
        Using f = ShowOnForm(lines)
            ' The first style draws one foreground row, the second foreground rows at y 0 and y 2,
            ' and the third a foreground row over a shadow row.
            Assert.Equal({fg, k, k}, Rows(Snap(lines(0)), 5, 3))
            Assert.Equal({fg, k, fg}, Rows(Snap(lines(1)), 5, 3))
            Assert.Equal({fg, sh, k}, Rows(Snap(lines(2)), 5, 3))
        End Using
    End Sub

    <Fact> Sub TabIsClosedAtTheBottomOnlyWhenInactive()
        Dim w = Color.White.ToArgb(), k = Color.Black.ToArgb()
        Dim active As New Tab With {.Active = True, .BackColor = Color.Black, .Bounds = New Rectangle(10, 10, 60, 24)}
        Dim inactive As New Tab With {.Active = False, .BackColor = Color.Black, .Bounds = New Rectangle(80, 10, 60, 24)}
        Using f = ShowOnForm(active, inactive)
            ' The active tab's white edge is at y 0 and its bottom row stays black; the inactive
            ' tab's edge is at y 2 and its bottom row at y 23 is white.
            Assert.Equal({w, k, k}, Rows(Snap(active), 10, 3))
            Assert.Equal(k, Argb(Snap(active), 10, 23))
            Assert.Equal({k, k, w}, Rows(Snap(inactive), 10, 3))
            Assert.Equal(w, Argb(Snap(inactive), 10, 23))
            ' Repaints only the tab's top-left corner, then expects pixel (9, 20), outside that
            ' corner, to read black.
            inactive.Invalidate(New Rectangle(0, 0, 10, 10))
            Application.DoEvents()
            Assert.Equal(k, Argb(Snap(inactive), 9, 20))
        End Using
    End Sub

    <Fact> Sub ProgramTitleDrawsFrameAndShadowInsideItsBounds()
        Dim title As New ProgramTitle With {.Text = "", .Size = New Size(100, 32)}
        Using b As New Bitmap(100, 32)
            ' ProgramTitle is read with DrawToBitmap rather than from the screen; the expected
            ' colours are LightGray at the corner (0, 0), DarkBlue at (96, 28) and LightSteelBlue
            ' at (98, 30).
            title.DrawToBitmap(b, New Rectangle(0, 0, 100, 32))
            Assert.Equal(Color.LightGray.ToArgb(), Argb(b, 0, 0))
            Assert.Equal(Color.DarkBlue.ToArgb(), Argb(b, 96, 28))
            Assert.Equal(Color.LightSteelBlue.ToArgb(), Argb(b, 98, 30))
        End Using
    End Sub
End Class
