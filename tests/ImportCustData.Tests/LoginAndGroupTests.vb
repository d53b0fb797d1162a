''' <summary>
''' Tests the login dialog and SQLHelper.TranserData, which adds e-mail group members. The login
''' test drives the modal dialog through Ui.Drive, trying one bad attempt after another and then a
''' good one. The group tests build a DataTable with Members and clear group G1 first. They then
''' check the returned count, the progress bar and that a repeat import adds nothing. A row whose
''' User value throws on ToString must make the call return -1, show an error box and leave group G2
''' empty.
''' </summary>
Public Class LoginAndGroupTests
    <Fact>
    Public Sub TheLoginClosesOnlyForTheRightPassword()
        Dim login As New frmLogin
        Dim attempt = Function(user As String, password As String) Ui.Page(Of frmLogin)(
            Sub(f)
                CType(Ui.Ctl(f, "txUserID"), TextBox).Text = user
                CType(Ui.Ctl(f, "txPasswordCode"), TextBox).Text = password
                Ui.Click(f, "butlogin")
            End Sub)
        ' The wrong password and the empty fields each raise the error box; the third attempt is
        ' expected to succeed despite the spaces around " demo ".
        Dim result As DialogResult = Ui.Drive(Function() login.ShowDialog(), attempt("demo", "wrong"), attempt("", ""), attempt(" demo ", "demo1234"))
        Assert.Equal(DialogResult.Yes, result)
        ' Only two messages, because the successful attempt closes the dialog without one.
        Assert.Equal({"使用者帳號或密碼錯誤!", "使用者帳號或密碼錯誤!"}, Ui.Messages)
    End Sub

    Private Shared Function Members(ByVal ParamArray rows()() As Object) As DataTable
        Dim t As New DataTable
        t.Columns.Add("Email")
        ' Typed Object so a cell can hold an Unreadable instance, whose ToString throws when the
        ' import reads it.
        t.Columns.Add("User", GetType(Object))
        For Each row As Object() In rows
            t.Rows.Add(row)
        Next
        Return t
    End Function

    ''' <summary>A value that cannot be read, so its row fails.</summary>
    Private Class Unreadable
        Public Overrides Function ToString() As String
            Throw New InvalidOperationException("unreadable")
        End Function
    End Class

    <Fact>
    Public Sub GroupMembersWithAnEmailAreAddedOnce()
        Dim rows = Members({"a@x.tw", "甲"}, {"no-at-sign", "乙"}, {"@x.tw", "丙"}, {"b@x.tw", "丁"})
        Dim bar As New ProgressBar
        ' Emptying G1 first makes the count of 2 independent of earlier runs.
        Db.Scalar("DELETE FROM EmailGroupMember WHERE Group_ID = 'G1'")
        Assert.Equal(2, New SQLHelper().TranserData("G1", rows, bar, New Label))
        ' The bar reaches 4, not 2: it advances for skipped rows too.
        Assert.Equal(4, bar.Value)
        Assert.Equal("甲", Db.Scalar("SELECT User_Name FROM EmailGroupMember WHERE Group_ID = @p0 AND User_Email = @p1", "G1", "a@x.tw"))
        ' The same rows a second time add 0, so an address already in the group is not inserted
        ' again.
        Assert.Equal(0, New SQLHelper().TranserData("G1", rows, New ProgressBar, New Label))
        Assert.Equal(2, Db.Scalar("SELECT COUNT(*) FROM EmailGroupMember WHERE Group_ID = @p0", "G1"))
    End Sub

    <Fact>
    Public Sub AFailingRowRollsTheWholeGroupBack()
        Dim rows = Members({"c@x.tw", "甲"}, {"d@x.tw", New Unreadable})
        ' Run under Ui.Drive so the error box is answered instead of blocking the test.
        Dim result As Integer = Ui.Drive(Function() New SQLHelper().TranserData("G2", rows, New ProgressBar, New Label))
        Assert.Equal(-1, result)
        Assert.StartsWith("匯入資料發生錯誤 !", Ui.Messages.Single())
        Assert.Equal(0, Db.Scalar("SELECT COUNT(*) FROM EmailGroupMember WHERE Group_ID = @p0", "G2"))
    End Sub
End Class
