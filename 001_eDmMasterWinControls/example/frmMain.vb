''' <summary>Main window of the example: one of each control of eDmMaster.WinControls.</summary>
Public Class frmMain
    Inherits frmMainBase

    ''' <summary>
    ''' Its text is replaced by the menu's MenuItemClick handler set up in the constructor.
    ''' </summary>
    Private ReadOnly lblMenu As New Label With {.Text = "Menu: none", .Location = New Point(10, 180), .AutoSize = True}
    ''' <summary>
    ''' ChildControlClose at the end of the class overwrites this text; it stays "Screen open" until
    ''' that override runs.
    ''' </summary>
    Private ReadOnly lblClose As New Label With {.Text = "Screen open", .Location = New Point(10, 200), .AutoSize = True}
    Private ReadOnly grid As New MyDataGrid With {.Location = New Point(130, 250), .Size = New Size(340, 150), .CaptionText = "Customers"}
    Private ReadOnly chkGrid As New CheckBox With {.Text = "Grid enabled", .Checked = True, .Location = New Point(130, 410), .AutoSize = True}
    ''' <summary>
    ''' The panel is 670 by 550, two pixels wider and taller than the 668 by 548 DemoScreen placed
    ''' in it at (0, 0), so the whole screen fits.
    ''' </summary>
    Private ReadOnly host As New Panel With {.Location = New Point(490, 10), .Size = New Size(670, 550)}

    <STAThread>
    Shared Sub Main()
        Application.Run(New frmMain())
    End Sub

    Public Sub New()
        Text = "eDmMaster.WinControls example"
        StartPosition = FormStartPosition.Manual
        Location = New Point(0, 0)
        ' The host panel at x 490 with width 670 ends at 1160, and at y 10 with height 550 ends at
        ' 560, which leaves a 10 pixel margin inside this client area.
        ClientSize = New Size(1170, 570)

        Dim menu As New ucMainMenu With {.MenuItemCount = 3, .Location = New Point(10, 10), .Size = New Size(112, 168)}
        ' s is typed Object, so s.Name is bound late at run time, and the sender must have a Name
        ' member or the handler throws.
        AddHandler menu.MenuItemClick, Sub(s, e) lblMenu.Text = "Menu: " & s.Name
        Controls.AddRange({menu, lblMenu, lblClose})

        Dim y As Integer = 15
        ' One label and one Line are added for each LineStyle value, 20 pixels apart; the first
        ' line is at y 15 with its label at 8, the second at 35 with its label at 28.
        For Each style As LineStyle In [Enum].GetValues(GetType(LineStyle))
            Controls.Add(New Label With {.Text = style.ToString(), .Location = New Point(130, y - 7), .AutoSize = True})
            Controls.Add(New Line With {.LineStyle = style, .Location = New Point(230, y), .Size = New Size(240, 4)})
            y += 20
        Next

        ' Each tab class is shown once active and once inactive, side by side, so both states can
        ' be compared.
        Controls.Add(New MyTab With {.Text = "MyTab on", .Active = True, .Location = New Point(130, 80), .Size = New Size(80, 24)})
        Controls.Add(New MyTab With {.Text = "MyTab off", .Active = False, .Location = New Point(210, 80), .Size = New Size(80, 24)})
        Controls.Add(New Tab With {.Text = "Tab on", .Active = True, .Location = New Point(300, 80), .Size = New Size(80, 24)})
        Controls.Add(New Tab With {.Text = "Tab off", .Active = False, .Location = New Point(380, 80), .Size = New Size(80, 24)})
        Controls.Add(New ProgramTitle With {.Text = "ProgramTitle", .Location = New Point(130, 130), .Size = New Size(340, 40)})

        Dim table As New DataTable("Customers")
        table.Columns.Add("Id", GetType(Integer))
        table.Columns.Add("Name", GetType(String))
        table.Rows.Add(1, "Alice")
        table.Rows.Add(2, "Bob")
        table.Rows.Add(3, "Carol")
        ' The style's MappingName equals the DataTable's name "Customers", which is how a DataGrid
        ' picks this style for that table.
        grid.TableStyles.Add(New DataGridTableStyle With {.MappingName = "Customers"})
        grid.DataSource = table
        grid.GenerateTableStyles()
        ' Unchecking the box disables the grid, and checking it enables the grid again.
        AddHandler chkGrid.CheckedChanged, Sub() grid.Enabled = chkGrid.Checked
        Controls.AddRange({grid, chkGrid})

        host.Controls.Add(New DemoScreen())
        Controls.Add(host)
    End Sub

    Public Overrides Sub ChildControlClose()
        lblClose.Text = "ChildControlClose: screen closed"
    End Sub
End Class
