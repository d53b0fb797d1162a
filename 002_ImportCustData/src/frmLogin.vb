' Login dialog. Credentials are trimmed and checked by QBIDDAL.UserAuth. On success the user ID is
' kept in CurrUserID and the dialog closes with Yes, while Cancel closes it with Cancel.
' CurrUserID is meaningful only after a Yes result.
Imports QBIDDAL.UserAuth

Partial Public Class frmLogin

    Public Sub New()
        MyBase.New()

        '此為 Windows Form 設計工具的必要項
        InitializeComponent()


        '在 InitializeComponent() 之後加入任何的初始化

    End Sub

    ''' <summary>
    ''' Makes the form an MDI child of parent, so this overload cannot be shown with ShowDialog,
    ''' only with Show.
    ''' </summary>
    Public Sub New(ByVal parent As Form)
        MyBase.New()

        '此為 Windows Form 設計工具的必要項
        InitializeComponent()


        '在 InitializeComponent() 之後加入任何的初始化
        Me.MdiParent = parent

    End Sub

    Dim _currUserID As String
    Friend ReadOnly Property CurrUserID() As String
        Get
            Return _currUserID
        End Get
    End Property

    Private Sub butlogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butlogin.Click
        LoginValidated()
    End Sub
    Private Sub LoginValidated()
        'Read TextBox Value
        Dim userId As String
        Dim userPwd As String
        userId = txUserID.Text.Trim()
        ' The password is trimmed too, so leading or trailing spaces never reach the check.
        userPwd = txPasswordCode.Text.Trim()

        Dim userAuth As New QBIDDAL.UserAuth
        Dim logined As Boolean = userAuth.LoginValidated(userId, userPwd)
        If logined Then
            'Login OK
            _currUserID = userId
            LoginCloseWindow()
        Else
            MessageBox.Show("使用者帳號或密碼錯誤!", "身份驗證失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    Private Sub LoginCloseWindow()
        ' Setting DialogResult on a modal form closes it and makes ShowDialog return Yes, which
        ' LoginSystem treats as success.
        DialogResult = DialogResult.Yes
    End Sub


    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' In both text boxes, Enter and Down move focus forward and Up moves it back; the + prefix
    ''' sends Shift+Tab.
    ''' </summary>
    Private Sub txUserID_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txUserID.KeyDown, txPasswordCode.KeyDown
        'this is keydown event ,not a keypress
        Select Case e.KeyCode
            Case Keys.Enter, Keys.Down
                SendKeys.Send("{TAB}")
            Case Keys.Up
                SendKeys.Send("+{TAB}")
        End Select
    End Sub

    Private Sub lblGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblGuide.Click
        Help.ShowHelp(Me, "Resources/help.chm")
    End Sub
End Class
