Imports System.Reflection

Public Class MainWindowTests
    <Fact>
    Public Sub ImportRunsTheWizardWhileHiddenAndCancelEndsOnlyWhenConfirmed()
        ' Only the first Yes/No box gets No; later boxes fall back to Yes once the queue is empty.
        Ui.Answers.Enqueue(DialogResult.No)
        Dim main As New ImportCustData.frmMain
        Dim hiddenDuringWizard As Boolean = False
        ' Stop is declined, Import opens the wizard, the wizard's Stop is confirmed, and the main
        ' window's Stop is then confirmed, ending with Cancel.
        Dim result As DialogResult = Ui.Drive(Function() main.ShowDialog(),
            Ui.Page(Of ImportCustData.frmMain)(Sub(f) Ui.Click(f, "butStop")),
            Ui.Page(Of ImportCustData.frmMain)(Sub(f) Ui.Click(f, "butImport")),
            Ui.Page(Of frmChooseSource)(
                Sub(f)
                    ' Read while the wizard page is the top window, so it shows whether frmMain
                    ' was hidden at that moment.
                    hiddenDuringWizard = Not main.Visible
                    Ui.Click(f, "butStop")
                End Sub),
            Ui.Page(Of ImportCustData.frmMain)(Sub(f) Ui.Click(f, "butStop")))
        Assert.Equal(DialogResult.Cancel, result)
        Assert.True(hiddenDuringWizard)
        ' frmMain appears once, because Ui records each form instance only the first time it is
        ' seen.
        Assert.Equal({"frmMain", "frmChooseSource"}, Ui.Shown)
        Assert.Equal({"是否要結束客戶資料匯入精靈？", "您確定要取消執行匯入精靈 ?", "是否要結束客戶資料匯入精靈？"}, Ui.Messages)
    End Sub

    <Fact>
    Public Sub BothGuidesOpenTheirCompiledHelpFileInTheViewer()
        Dim record As String = IO.Path.GetTempFileName()
        Dim viewer As String = record & ".sh"
        IO.File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & record & "'" & vbLf)
        Process.Start("chmod", "+x """ & viewer & """").WaitForExit()
        ' The program's build folder, reached from the test output folder; the help paths asserted
        ' below are relative to it, hence the change of working folder.
        Dim programDir As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../002_ImportCustData/src/bin/Debug/net48"))
        Dim oldDir As String = Environment.CurrentDirectory
        Dim oldViewer As String = Environment.GetEnvironmentVariable("MONO_HELP_VIEWER")
        ' Pointing this variable at the script makes the help request run it instead of a real
        ' viewer.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Environment.CurrentDirectory = programDir
        Dim login As New ImportCustData.frmLogin
        Dim main As New ImportCustData.frmMain
        Try
            login.Show()
            ' lblGuide is not a Button, so its protected OnClick is invoked through reflection
            ' instead of PerformClick.
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Ui.Ctl(login, "lblGuide"), {EventArgs.Empty})
            main.Show()
            Ui.Click(main, "butGuide")
            Dim deadline As Date = Now.AddSeconds(10)
            ' The viewer runs as a separate process, so the record is polled for up to 10 seconds
            ' until both lines arrive.
            While IO.File.ReadAllLines(record).Length < 2 AndAlso Now < deadline
                Threading.Thread.Sleep(100)
            End While
        Finally
            login.Close()
            main.Close()
            Environment.CurrentDirectory = oldDir
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", oldViewer)
        End Try
        Dim opened() As String = IO.File.ReadAllLines(record)
        ' Sorted ordinally because the two processes may write in either order.
        Assert.Equal({"Resources/ImportCustData.chm", "Resources/help.chm"}, opened.OrderBy(Function(s) s, StringComparer.Ordinal))
        For Each guide As String In opened
            Dim head(3) As Byte
            Using file As IO.FileStream = IO.File.OpenRead(IO.Path.Combine(programDir, guide))
                file.Read(head, 0, 4)
            End Using
            ' "ITSF" is the signature at the start of a compiled HTML Help file, so each path must
            ' name a real .chm.
            Assert.Equal("ITSF", System.Text.Encoding.ASCII.GetString(head))
        Next
    End Sub
End Class
