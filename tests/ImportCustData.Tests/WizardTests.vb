
''' <summary>
''' Tests frmChooseSource and the page loop in Helper.Start. The first test picks each list index
''' and checks that ActionForm is that source's first page, that SelectDataSource records the choice
''' and that leftover settings are cleared. The second walks to frmText1 and back, declines one
''' cancel and confirms the next, so Start returns False.
''' </summary>
Public Class WizardTests
    <Fact>
    Public Sub ChooseSourceSendsEachSourceToItsFirstPage()
        Dim expected() As Type = {GetType(frmSQLServer1), GetType(frmAccess1), GetType(frmExcel1), GetType(frmText1)}
        Dim f As New frmChooseSource
        f.SetInfo = New SettingInfo
        f.Show()
        For i As Integer = 0 To expected.Length - 1
            ' Set again before each pick, so every index must empty the list itself.
            f.SetInfo.List("FilePath") = "left from another source"
            CType(Ui.Ctl(f, "ListBox1"), ListBox).SelectedIndex = i
            Ui.Click(f, "butNext")
            Assert.Equal(expected(i), f.ActionForm)
            Assert.Equal(CType(i, DataSourceType), f.SetInfo.SelectDataSource)
            Assert.Empty(f.SetInfo.List)
        Next
        f.Close()
    End Sub

    <Fact>
    Public Sub StartWalksForwardAndBackAndEndsOnlyWhenCancelIsConfirmed()
        Ui.Answers.Enqueue(DialogResult.No)
        Dim chooseText = Ui.Page(Of frmChooseSource)(
            Sub(f)
                CType(Ui.Ctl(f, "ListBox1"), ListBox).SelectedIndex = DataSourceType.Text
                Ui.Click(f, "butNext")
            End Sub)
        Dim finished As Boolean = Ui.Drive(Function() New Helper().Start(),
            chooseText,
            Ui.Page(Of frmText1)(Sub(f) Ui.Click(f, "butPrior")),
            chooseText,
            Ui.Page(Of frmText1)(Sub(f) Ui.Click(f, "butStop")),
            Ui.Page(Of frmText1)(Sub(f) Ui.Click(f, "butStop")))
        Assert.False(finished)
        Assert.Equal({"frmChooseSource", "frmText1", "frmChooseSource", "frmText1"}, Ui.Shown)
        Assert.Equal({"您確定要取消執行匯入精靈 ?", "您確定要取消執行匯入精靈 ?"}, Ui.Messages)
    End Sub
End Class
