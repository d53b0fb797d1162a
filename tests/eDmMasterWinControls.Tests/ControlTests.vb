''' <summary>
''' Tests the eDmMasterWinControls controls through their state rather than their pixels: the
''' disabled colours of MyDataGrid, how MyTab and ProgramTitle react to hovering, how ucMainMenu
''' builds its pictures from a resources file, and how ucBase's close box acts. The UI module
''' supplies the helpers. Raise calls protected handlers, MenuFolder writes the resources file and
''' makes its folder the working folder, and ShowOnForm puts the menu on a form so that it loads.
''' </summary>
Public Class ControlTests
    ''' <summary>
    ''' The colours MenuFolder paints: blue for plain images, orange for names ending in _Act.
    ''' </summary>
    ReadOnly Blue As Integer = Color.Blue.ToArgb(), Orange As Integer = Color.Orange.ToArgb()

    <Fact> Sub DisabledGridGreysCaptionAndFirstHeaderUntilEnabled()
        Dim grid As New MyDataGrid With {.Enabled = False}
        grid.TableStyles.Add(New DataGridTableStyle With {.MappingName = "A"})
        grid.TableStyles.Add(New DataGridTableStyle With {.MappingName = "B"})
        ' With the grid disabled, only the first table style and the caption turn Silver; enabling
        ' restores Lavender and LightSteelBlue.
        grid.GenerateTableStyles()
        Assert.Equal(Color.Silver, grid.CaptionBackColor)
        Assert.Equal(Color.Silver, grid.TableStyles(0).HeaderBackColor)
        Assert.Equal(Color.LightSteelBlue, grid.TableStyles(1).HeaderBackColor)
        grid.Enabled = True
        Assert.Equal(Color.Lavender, grid.CaptionBackColor)
        Assert.Equal(Color.LightSteelBlue, grid.TableStyles(0).HeaderBackColor)
    End Sub

    <Fact> Sub MyTabActiveSetsColourAndCursorAndOnlyInactiveTabHovers()
        Dim active As New MyTab With {.ActiveColor = Color.Gold, .Active = True}
        Dim inactive As New MyTab With {.StaticBackColor = Color.Beige, .Active = False}
        Assert.Equal(Color.Gold, active.BackColor)
        Assert.Same(Cursors.Default, active.Cursor)
        Assert.Equal(Color.Beige, inactive.BackColor)
        Assert.Same(Cursors.Hand, inactive.Cursor)
        Raise(active, "OnMouseMove", Hover)
        ' Hovering leaves the active tab Gold but gives the inactive one the fixed colour (187,
        ' 194, 214) until the mouse leaves.
        Raise(inactive, "OnMouseMove", Hover)
        Assert.Equal(Color.Gold, active.BackColor)
        Assert.Equal(Color.FromArgb(187, 194, 214), inactive.BackColor)
        Raise(inactive, "OnMouseLeave", EventArgs.Empty)
        Assert.Equal(Color.Beige, inactive.BackColor)
    End Sub

    <Fact> Sub ProgramTitleTintsWhileHovered()
        Dim title As New ProgramTitle
        Raise(title, "OnMouseMove", Hover)
        Assert.Equal(Color.LavenderBlush, title.BackColor)
        Raise(title, "OnMouseLeave", EventArgs.Empty)
        Assert.Equal(Color.Transparent, title.BackColor)
    End Sub

    <Fact> Sub MenuLoadsItemsFromResourcesFileAndShowsActImageOnHover()
        ' The Using objects are disposed in reverse, so the form and menu go before MenuFolder
        ' restores the working folder and deletes the temp folder.
        Using folder = MenuFolder("Img1", "Img2", "Img1_Act", "Img2_Act"), menu As New ucMainMenu With {.MenuItemCount = 2},
              f = ShowOnForm(menu)
            Dim pic2 = menu.Controls("pic_2")
            Assert.Equal(2, menu.Controls.Count)
            ' With 10-pixel-high images from Solid, the second picture is expected at x 12, y 12 +
            ' 12 + 10 = 34.
            Assert.Equal(New Point(12, 12 + 12 + 10), pic2.Location)
            Assert.Equal(Blue, Argb(CType(pic2, PictureBox).Image, 0, 0))
            Raise(pic2, "OnMouseMove", Hover)
            Assert.Equal(Orange, Argb(CType(pic2, PictureBox).Image, 0, 0))
            Raise(pic2, "OnMouseLeave", EventArgs.Empty)
            Assert.Equal(Blue, Argb(CType(pic2, PictureBox).Image, 0, 0))
        End Using
    End Sub

    <Fact> Sub MenuClickRaisesMenuItemClickWithThePicture()
        Using folder = MenuFolder("Img1", "Img1_Act"), menu As New ucMainMenu With {.MenuItemCount = 1}, f = ShowOnForm(menu)
            Dim clicked As Object = Nothing
            AddHandler menu.MenuItemClick, Sub(s, e) clicked = s
            ' The event's sender must be the clicked picture itself.
            Raise(menu.Controls("pic_1"), "OnClick", EventArgs.Empty)
            Assert.Same(menu.Controls("pic_1"), clicked)
        End Using
    End Sub

    <Fact> Sub MenuStopsAtTheFirstMissingImage()
        ' Img2 is missing, so loading stops after pic_1 even though Img3 exists.
        Using folder = MenuFolder("Img1", "Img3"), menu As New ucMainMenu With {.MenuItemCount = 3}, f = ShowOnForm(menu)
            Assert.Equal({"pic_1"}, menu.Controls.Cast(Of Control).Select(Function(c) c.Name))
        End Using
    End Sub

    <Fact> Sub MenuWithoutResourcesFileStaysEmpty()
        ' With no names, MenuFolder writes no resources file, and the menu must add no pictures.
        Using folder = MenuFolder(), menu As New ucMainMenu With {.MenuItemCount = 3}, f = ShowOnForm(menu)
            Assert.Empty(menu.Controls)
        End Using
    End Sub

    <Fact> Sub CloseBoxRemovesScreenAndNotifiesFrmMain()
        ' Host of the exact type eDmMaster.frmMain: the close box must remove the screen from its
        ' panel and call ChildControlClose once.
        Dim host As New Global.eDmMaster.frmMain, panel As New Panel, screen As New ucBase
        panel.Controls.Add(screen)
        host.Controls.Add(panel)
        Raise(screen.Controls.Find("picClose", True)(0), "OnClick", EventArgs.Empty)
        Assert.Empty(panel.Controls)
        Assert.Equal(1, host.CloseCalls)
    End Sub

    <Fact> Sub CloseBoxOnOtherHostRemovesScreenWithoutNotifying()
        ' OtherHost inherits the same host but has another type name; the screen is still removed
        ' but ChildControlClose is not called.
        Dim host As New OtherHost, panel As New Panel, screen As New ucBase
        panel.Controls.Add(screen)
        host.Controls.Add(panel)
        Raise(screen.Controls.Find("picClose", True)(0), "OnClick", EventArgs.Empty)
        Assert.Empty(panel.Controls)
        Assert.Equal(0, host.CloseCalls)
    End Sub
End Class
