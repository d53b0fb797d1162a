''' <summary>
''' Tests the SQL Server pages of the import wizard. Fill types a server, database, SQL Server login
''' and password into frmSQLServer1. The first test checks three things: a connection that fails its
''' test is not stored, one that passes is stored in SetInfo.List as "ConnectionString" and sends
''' ActionForm to frmSQLServer2, and a new page on the same SettingInfo fills its fields back from
''' that string. The second test runs the whole wizard through Helper.Start twice. It maps source
''' columns on frmSQLServer2 and reads the result on frmSQLServer3, expecting five customers the
''' first time and none the second.
''' </summary>
Public Class SqlServerImportTests
    Private Shared Sub Fill(ByVal f As Form, ByVal database As String)
        CType(Ui.Ctl(f, "txtServer"), TextBox).Text = "127.0.0.1"
        CType(Ui.Ctl(f, "txtDataBase"), TextBox).Text = database
        CType(Ui.Ctl(f, "rdoSQLServerAuth"), RadioButton).Checked = True
        CType(Ui.Ctl(f, "txtLoginUser"), TextBox).Text = "importer"
        CType(Ui.Ctl(f, "txtPassword"), TextBox).Text = "Import2026"
    End Sub

    <Fact>
    Public Sub TheFirstPageKeepsOnlyATestedConnectionAndFillsItBackIn()
        Dim info As New SettingInfo
        Dim f As New frmSQLServer1 With {.SetInfo = info}
        f.Show()
        Fill(f, "NoSuchDatabase")
        ' Ui.Drive with no steps only answers message boxes, here the connection-failure box
        ' raised by the click.
        Ui.Drive(Sub() Ui.Click(f, "butNext"))
        Assert.StartsWith("測試連線失敗", Ui.Messages.Single())
        Assert.False(info.List.Contains("ConnectionString"))

        Fill(f, "SampleSource")
        Ui.Drive(Sub() Ui.Click(f, "butNext"))
        Assert.Empty(Ui.Messages)
        Assert.Equal(GetType(frmSQLServer2), f.ActionForm)
        ' The stored string separates its parts with "; ", and its keys carry the SQL Server login
        ' chosen by Fill.
        Assert.Equal("server=127.0.0.1; database=SampleSource; uid=importer; pwd=Import2026", info.List("ConnectionString"))
        f.Close()

        ' A new page on the same SettingInfo must read the fields back from the stored string,
        ' including the authentication choice.
        Dim again As New frmSQLServer1 With {.SetInfo = info}
        again.Show()
        Assert.Equal("SampleSource", CType(Ui.Ctl(again, "txtDataBase"), TextBox).Text)
        Assert.Equal("Import2026", CType(Ui.Ctl(again, "txtPassword"), TextBox).Text)
        Assert.True(CType(Ui.Ctl(again, "rdoSQLServerAuth"), RadioButton).Checked)
        again.Close()

        ' A string without uid or pwd still has to fill in the database field.
        info.List("ConnectionString") = "server=127.0.0.1;database=SampleSource;"
        Dim closed As New frmSQLServer1 With {.SetInfo = info}
        closed.Show()
        Assert.Equal("SampleSource", CType(Ui.Ctl(closed, "txtDataBase"), TextBox).Text)
        closed.Close()
    End Sub

    <Fact>
    Public Sub CustomersAreImportedFromAnotherDatabaseOnce()
        Dim tables As New List(Of String)
        Dim result As String = Nothing
        Dim map As Action(Of Form, String, String) =
            Sub(f, combo, column)
                Dim box As ComboBox = CType(Ui.Ctl(f, combo), ComboBox)
                ' Items are selected by their exact text, so a column name that is not listed
                ' gives index -1 and leaves the combo unselected.
                box.SelectedIndex = box.FindStringExact(column)
            End Sub
        Dim import As Func(Of Boolean) =
            Function() Ui.Drive(Function() New Helper().Start(),
                Ui.Page(Of frmChooseSource)(Sub(f) Ui.Click(f, "butNext")),
                Ui.Page(Of frmSQLServer1)(Sub(f)
                                              Fill(f, "SampleSource")
                                              Ui.Click(f, "butNext")
                                          End Sub),
                Ui.Page(Of frmSQLServer2)(Sub(f)
                                              ' The table list is bound to rows with a "name"
                                              ' column; the test expects the source to offer only
                                              ' "Clients".
                                              For Each row As DataRowView In CType(Ui.Ctl(f, "cbxTable"), ComboBox).Items
                                                  tables.Add(CStr(row("name")))
                                              Next
                                              map(f, "cboCustomerID", "ClientNo")
                                              map(f, "cboCustomerName", "ClientName")
                                              map(f, "cboTEL1", "Phone")
                                              ' "Fax No" shows that a source column whose name
                                              ' contains a space can be mapped.
                                              map(f, "cboTEL2", "Fax No")
                                              map(f, "cboMobile", "CellPhone")
                                              map(f, "cboEmail", "MailAddr")
                                              map(f, "cboAddress1", "Addr")
                                              map(f, "cboAddress2", "Addr2")
                                              Ui.Click(f, "butNext")
                                          End Sub),
                Ui.Page(Of frmSQLServer3)(Sub(f)
                                              result = CType(Ui.Ctl(f, "lbMessage"), Label).Text
                                              Ui.Click(f, "butNext")
                                          End Sub, Function(f) CType(Ui.Ctl(f, "lbMessage"), Label).Visible))
        ' Removing earlier C00x customers makes the first run report 5.
        Db.Scalar("DELETE FROM Customer WHERE CustomerID LIKE 'C00%'")

        Assert.True(import())
        Assert.Equal({"Clients"}, tables)
        Assert.Equal("共計完成匯入客戶資料 :  5 筆資料", result)
        Assert.Equal("王小明", Db.Scalar("SELECT CustomerName FROM Customer WHERE CustomerID = @p0", "C001"))
        Assert.Equal("台北市信義區松仁路100號", Db.Scalar("SELECT Address1 FROM Customer WHERE CustomerID = @p0", "C001"))
        Assert.Equal("0912345678", Db.Scalar("SELECT Mobile FROM Customer WHERE CustomerID = @p0", "C001"))
        Assert.Equal("02-2345-6790", Db.Scalar("SELECT TEL2 FROM Customer WHERE CustomerID = @p0", "C001"))

        ' A second run over the same source reports 0, so customers whose IDs already exist are
        ' not imported again.
        Assert.True(import())
        Assert.Equal("共計完成匯入客戶資料 :  0 筆資料", result)
    End Sub
End Class
