''' <summary>
''' Drives the text, Excel and Access wizard pages through their Next buttons, collecting the
''' messages raised after each click and checking what lands in the shared SettingInfo. The text
''' page must refuse an empty name, a missing file and an Other delimiter left blank before it
''' stores anything, and then accept and hand over to frmText2. A new page given the same
''' SettingInfo must show the earlier choices again. The Excel and Access pages must fill their
''' fields from a stored connection string and report a failed connection test when the value is
''' changed.
''' </summary>
Public Class FilePageTests
    Private Shared Function Text(ByVal f As Form, ByVal name As String) As TextBox
        Return CType(Ui.Ctl(f, name), TextBox)
    End Function

    <Fact>
    Public Sub TheTextPageChecksTheFileAndKeepsTheDelimiter()
        Dim info As New SettingInfo
        Dim f As New frmText1 With {.SetInfo = info}
        f.Show()
        Ui.Drive(Sub() Ui.Click(f, "butNext"))
        Text(f, "txtFileName").Text = "/no/such/file.csv"
        ' Messages are copied after every Drive so the later check sees all three prompts in click
        ' order; the first click runs with the file name still empty.
        Dim asked As New List(Of String)(Ui.Messages)
        Ui.Drive(Sub() Ui.Click(f, "butNext"))
        asked.AddRange(Ui.Messages)
        Text(f, "txtFileName").Text = Db.TextFile("a|b")
        CType(Ui.Ctl(f, "rdoOther"), RadioButton).Checked = True
        Ui.Drive(Sub() Ui.Click(f, "butNext"))
        asked.AddRange(Ui.Messages)
        Assert.Equal({"請輸入文字檔案名稱", "檔案不存在", "請輸入分隔符號"}, asked)
        Assert.Empty(info.List)

        Text(f, "txtOther").Text = "|"
        Ui.Click(f, "butNext")
        Assert.Equal(GetType(frmText2), f.ActionForm)
        ' The delimiter is stored as a Char under QuoteText, and the reopened page below relies on
        ' it.
        Assert.Equal("|"c, info.List("QuoteText"))
        f.Close()

        Dim again As New frmText1 With {.SetInfo = info}
        again.Show()
        Assert.Equal(info.List("FilePath"), Text(again, "txtFileName").Text)
        Assert.True(CType(Ui.Ctl(again, "rdoOther"), RadioButton).Checked)
        Assert.Equal("|", Text(again, "txtOther").Text)
        again.Close()
    End Sub

    <Fact>
    Public Sub TheExcelPageFillsItsConnectionBackInAndReportsAFailedTest()
        ' A name with a space, a semicolon and Chinese letters checks that the path survives the
        ' trip through the connection string.
        Dim helper As New ImportBase.Components.Data.ExcelHelper With {.FileName = "/data/客戶 名單;2026.xls"}
        Dim info As New SettingInfo
        info.List("ConnectionString") = helper.GetConnectionString()
        info.List("SheetName") = "Sheet1"
        Assert.Contains("Provider=Microsoft.Jet.OLEDB.4.0", helper.GetConnectionString())
        Assert.Contains("Excel 8.0", helper.GetConnectionString())

        Dim f As New frmExcel1 With {.SetInfo = info}
        f.Show()
        Assert.Equal(helper.FileName, Text(f, "txtFileName").Text)
        Assert.Equal("Sheet1", Text(f, "txtSheetName").Text)
        Text(f, "txtSheetName").Text = ""
        Ui.Drive(Sub() Ui.Click(f, "butNext"))
        Dim asked As New List(Of String)(Ui.Messages)
        Text(f, "txtSheetName").Text = "Sheet2"
        Ui.Drive(Sub() Ui.Click(f, "butNext"))
        asked.AddRange(Ui.Messages)
        Assert.Equal("請輸入 Excel 工作表名稱", asked(0))
        Assert.StartsWith("測試連線失敗", asked(1))
        Assert.Equal("Sheet1", info.List("SheetName"))
        f.Close()
    End Sub

    <Fact>
    Public Sub TheAccessPageFillsItsFileBackInAndReportsAFailedTest()
        Dim info As New SettingInfo
        info.List("ConnectionString") = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=/data/客戶.mdb"
        Dim f As New frmAccess1 With {.SetInfo = info}
        f.Show()
        Assert.Equal("/data/客戶.mdb", Text(f, "txtFileName").Text)
        Text(f, "txtFileName").Text = ""
        Ui.Drive(Sub() Ui.Click(f, "butNext"))
        Dim asked As New List(Of String)(Ui.Messages)
        Text(f, "txtFileName").Text = "/data/other.mdb"
        Ui.Drive(Sub() Ui.Click(f, "butNext"))
        asked.AddRange(Ui.Messages)
        Assert.Equal("請輸入 Access 檔案名稱", asked(0))
        Assert.StartsWith("測試連線失敗", asked(1))
        Assert.Null(f.ActionForm)
        f.Close()
    End Sub
End Class
