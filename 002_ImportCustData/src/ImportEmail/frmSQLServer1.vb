Namespace ImportEmail
Public Class frmSQLServer1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private connectionString As String

    Private Sub frmSQLServer1_ClickPriorButton(ByVal sender As System.Object) Handles Me.ClickPriorButton
        Me.ActionForm = GetType(frmChooseSource)
    End Sub

    Private Sub frmSQLServer1_ClickNextButton(ByVal sender As System.Object) Handles Me.ClickNextButton
        ' TestConnection also rebuilds connectionString from the fields, so the value stored
        ' below is the one just tested.
        If TestConnection() Then
            ' Update or add, so coming back to this step overwrites the earlier value.
            If SetInfo.List.Contains("ConnectionString") Then
                SetInfo.List("ConnectionString") = connectionString
            Else
                SetInfo.List.Add("ConnectionString", connectionString)
            End If

            Me.ActionForm = GetType(frmSQLServer2)
            Me.DialogResult = DialogResult.Yes
        Else
            ' None keeps the wizard on this step after a missing name or a failed test.
            Me.DialogResult = DialogResult.None
        End If
    End Sub

    Private Sub frmSQLServer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the fields again from the connection string stored by an earlier Next.
        If SetInfo.List.Contains("ConnectionString") Then
            connectionString = SetInfo.List("ConnectionString").ToString
            Dim helper As New SQLHelper
            helper.Parse(connectionString)

            Me.txtServer.Text = helper.Server
            Me.txtDataBase.Text = helper.DataBase
            If helper.AuthMode = 1 Then
                Me.rdoWindowsAuth.Checked = True
            Else
                Me.rdoSQLServerAuth.Checked = True
            End If
            Me.txtLoginUser.Text = helper.LoginUser
            Me.txtPassword.Text = helper.Password
        End If
    End Sub

    Private Sub butTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTest.Click
        If TestConnection() Then
            Dim strMsg As String = "測試連線 SQL Server 資料庫成功."

            MessageBox.Show(strMsg, "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Checks the server name first, then the database name. Shows one message and returns False
    ''' before any connection is built; a failed test has its message shown by SQLHelper.
    ''' </summary>
    Private Function TestConnection() As Boolean
        If txtServer.Text.Length = 0 Then
            MessageBox.Show("請輸入 SQL Server 伺服器名稱", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        Else
            If txtDataBase.Text.Length = 0 Then
                MessageBox.Show("請輸入資料庫名稱", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        End If

        Dim helper As New SQLHelper
        helper.Server = txtServer.Text
        helper.DataBase = txtDataBase.Text
        ' 1 is Windows authentication, 0 SQL Server authentication.
        If rdoWindowsAuth.Checked Then
            helper.AuthMode = 1
        Else
            helper.AuthMode = 0
        End If
        helper.LoginUser = txtLoginUser.Text
        helper.Password = txtPassword.Text

        ' Set even when the test below fails.
        connectionString = helper.GetConnectionString(txtDataBase.Text)

        Return helper.TestConnection(txtDataBase.Text)
    End Function

    ''' <summary>
    ''' The login user and password are used only by SQL Server authentication.
    ''' </summary>
    Private Sub rdoSQLServerAuth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSQLServerAuth.CheckedChanged
        txtLoginUser.Enabled = rdoSQLServerAuth.Checked
        txtPassword.Enabled = rdoSQLServerAuth.Checked
    End Sub
End Class
End Namespace
