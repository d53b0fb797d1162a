' Main wizard window, shown modally by AppRun.Main. Import hides the window while
' ImportEmail.Helper.Start runs and then shows it again. Stop asks for confirmation and closes
' with Cancel, and Guide opens the help file.
Partial Public Class frmMain

    Private th As Threading.Thread

    Public Sub New()
        MyBase.New()

        '此為 Windows Form 設計工具的必要項
        InitializeComponent()


        '在 InitializeComponent() 之後加入任何的初始化

    End Sub

    Dim finishCode As Boolean = False

    Private Sub butImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butImport.Click
        Dim ieHp As New ImportEmail.Helper
        Me.Hide()
        ieHp.Start()
        Me.Show()
    End Sub

    Dim ds As DataSet

    Private Sub butStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butStop.Click
        If MessageBox.Show("是否要結束客戶資料匯入精靈？", "訊息", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            ' A Cancel result ends the login loop in Main; only Retry would send the user back to
            ' login.
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub butGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGuide.Click
        Help.ShowHelp(Me, "Resources/ImportCustData.chm")
    End Sub
End Class
