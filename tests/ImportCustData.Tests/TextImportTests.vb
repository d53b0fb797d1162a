''' <summary>
''' Tests the text-file route of the wizard and the mapping checks on frmText2. The first test picks
''' the text source, enters a comma-separated file made by Db.TextFile and captures the preview
''' grid's table. It maps columns with Pick, waits for frmText3 to finish and runs the import twice.
''' The second test builds frmText2 directly on a SettingInfo with a tab-separated file and clicks
''' Next after each pick. It checks that the missing required fields are asked for in order and that
''' the chosen combo indexes end up in SettingInfo.
''' </summary>
Public Class TextImportTests
    Private Shared Sub Pick(ByVal f As Form, ByVal combo As String, ByVal column As Integer)
        CType(Ui.Ctl(f, combo), ComboBox).SelectedIndex = column
    End Sub

    <Fact>
    Public Sub ATextFileIsPreviewedMappedAndImportedOnce()
        ' The third line has only four fields, so its fifth preview cell is DBNull and its
        ' imported Address1 is empty.
        Dim file As String = Db.TextFile("T101,李大同,02-1111-2222,t101@example.com,台南市中西區", "T102,Mary Lee,02-3333-4444,mary@example.com,Tainan", "T103,吳佳蓉,,wu@example.com")
        Dim preview As DataTable = Nothing
        Dim import As Func(Of Boolean) =
            Function() Ui.Drive(Function() New Helper().Start(),
                Ui.Page(Of frmChooseSource)(Sub(f)
                                                ' The enum value is used as the list index, so the
                                                ' list order follows DataSourceType.
                                                CType(Ui.Ctl(f, "ListBox1"), ListBox).SelectedIndex = DataSourceType.Text
                                                Ui.Click(f, "butNext")
                                            End Sub),
                Ui.Page(Of frmText1)(Sub(f)
                                         CType(Ui.Ctl(f, "txtFileName"), TextBox).Text = file
                                         Ui.Click(f, "butNext")
                                     End Sub),
                Ui.Page(Of frmText2)(Sub(f)
                                         preview = CType(CType(Ui.Ctl(f, "DataGrid1"), DataGrid).DataSource, DataTable)
                                         ' Combo index n picks preview column n - 1: index 2 gives
                                         ' the name, which sits in column 1 of the preview; index
                                         ' 0 leaves a field unmapped.
                                         Pick(f, "cboCustomerID", 1)
                                         Pick(f, "cboCustomerName", 2)
                                         Pick(f, "cboTEL1", 3)
                                         Pick(f, "cboEmail", 4)
                                         Pick(f, "cboAddress1", 5)
                                         Ui.Click(f, "butNext")
                                     End Sub),
                Ui.Page(Of frmText3)(Sub(f) Ui.Click(f, "butNext"), Function(f) CType(Ui.Ctl(f, "lbMessage"), Label).Visible))

        Assert.True(import())
        Assert.Equal(3, preview.Rows.Count)
        Assert.Equal("李大同", preview.Rows(0)(1))
        Assert.Equal(DBNull.Value, preview.Rows(2)(4))
        Assert.Equal({"客戶資料匯入完成"}, Ui.Messages)
        Assert.Equal("李大同", Db.Scalar("SELECT CustomerName FROM Customer WHERE CustomerID = @p0", "T101"))
        Assert.Equal("t101@example.com", Db.Scalar("SELECT Email FROM Customer WHERE CustomerID = @p0", "T101"))
        Assert.Equal("台南市中西區", Db.Scalar("SELECT Address1 FROM Customer WHERE CustomerID = @p0", "T101"))
        Assert.Equal("", Db.Scalar("SELECT Address1 FROM Customer WHERE CustomerID = @p0", "T103"))

        ' A second import of the same file still leaves three T10x rows, so existing IDs are not
        ' duplicated.
        Assert.True(import())
        Assert.Equal(3, Db.Scalar("SELECT COUNT(*) FROM Customer WHERE CustomerID LIKE 'T10%'"))
    End Sub

    <Fact>
    Public Sub TheMappingAsksForIdNameAndEmailInTurn()
        Dim info As New SettingInfo
        info.List("FilePath") = Db.TextFile("A1" & vbTab & "甲" & vbTab & "a@x.tw", "A2" & vbTab & "乙")
        ' The separator is read from the "QuoteText" setting, here a tab to match the file.
        info.List("QuoteText") = ControlChars.Tab
        Dim f As New frmText2 With {.SetInfo = info}
        f.Show()
        Dim asked As New List(Of String)
        Dim next_ As Func(Of Boolean) = Function()
                                            Dim moved As Boolean = Ui.Drive(Function()
                                                                                Ui.Click(f, "butNext")
                                                                                ' Counts as moving on only when the click set
                                                                                ' ActionForm to frmText3.
                                                                                Return f.ActionForm Is GetType(frmText3)
                                                                            End Function)
                                            asked.AddRange(Ui.Messages)
                                            Return moved
                                        End Function
        ' Each blocked click asks for just the first missing field: the ID, then the name, then
        ' the e-mail.
        Assert.False(next_())
        Pick(f, "cboCustomerID", 1)
        Assert.False(next_())
        Pick(f, "cboCustomerName", 2)
        Assert.False(next_())
        Pick(f, "cboEmail", 3)
        Assert.True(next_())
        Assert.Equal({"請選擇客戶帳號的欄位", "請選擇客戶名稱的欄位", "請選擇客戶 Email 欄位"}, asked)
        ' Stored as combo indexes in text, with "0" for the TEL1 field that was never picked.
        Assert.Equal({"1", "2", "0", "3"}, {info.CustomerID, info.CustomerName, info.TEL1, info.Email})
        f.Close()
    End Sub
End Class
