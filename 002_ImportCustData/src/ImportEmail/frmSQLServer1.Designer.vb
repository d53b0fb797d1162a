Namespace ImportEmail
Partial Class frmSQLServer1
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDataBase As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoWindowsAuth As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSQLServerAuth As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLoginUser As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents butTest As MyXPButton.MyXPButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDataBase = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoWindowsAuth = New System.Windows.Forms.RadioButton
        Me.rdoSQLServerAuth = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtLoginUser = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.butTest = New MyXPButton.MyXPButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'butStop
        '
        Me.butStop.Name = "butStop"
        '
        'butNext
        '
        Me.butNext.Name = "butNext"
        '
        'butPrior
        '
        Me.butPrior.Name = "butPrior"
        '
        'Line1
        '
        Me.Line1.Name = "Line1"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.Location = New System.Drawing.Point(144, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 22)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "伺服器名稱 :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(248, 16)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(224, 22)
        Me.txtServer.TabIndex = 0
        Me.txtServer.Text = ""
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.Location = New System.Drawing.Point(144, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 22)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "資料庫名稱 :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDataBase
        '
        Me.txtDataBase.Location = New System.Drawing.Point(248, 48)
        Me.txtDataBase.Name = "txtDataBase"
        Me.txtDataBase.Size = New System.Drawing.Size(224, 22)
        Me.txtDataBase.TabIndex = 1
        Me.txtDataBase.Text = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoWindowsAuth)
        Me.GroupBox1.Controls.Add(Me.rdoSQLServerAuth)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtLoginUser)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtPassword)
        Me.GroupBox1.Location = New System.Drawing.Point(144, 80)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(328, 132)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "驗證模式"
        '
        'rdoWindowsAuth
        '
        Me.rdoWindowsAuth.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.rdoWindowsAuth.Location = New System.Drawing.Point(16, 24)
        Me.rdoWindowsAuth.Name = "rdoWindowsAuth"
        Me.rdoWindowsAuth.Size = New System.Drawing.Size(200, 20)
        Me.rdoWindowsAuth.TabIndex = 0
        Me.rdoWindowsAuth.TabStop = False
        Me.rdoWindowsAuth.Text = "Windows 驗證"
        '
        'rdoSQLServerAuth
        '
        Me.rdoSQLServerAuth.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.rdoSQLServerAuth.Checked = True
        Me.rdoSQLServerAuth.Location = New System.Drawing.Point(16, 48)
        Me.rdoSQLServerAuth.Name = "rdoSQLServerAuth"
        Me.rdoSQLServerAuth.Size = New System.Drawing.Size(200, 20)
        Me.rdoSQLServerAuth.TabIndex = 1
        Me.rdoSQLServerAuth.Text = "SQL Server 驗證"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.Location = New System.Drawing.Point(40, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 22)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "登入名稱 :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLoginUser
        '
        Me.txtLoginUser.Location = New System.Drawing.Point(128, 72)
        Me.txtLoginUser.Name = "txtLoginUser"
        Me.txtLoginUser.Size = New System.Drawing.Size(184, 22)
        Me.txtLoginUser.TabIndex = 2
        Me.txtLoginUser.Text = ""
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.Location = New System.Drawing.Point(40, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 22)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "密碼 :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(128, 100)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = "*"c
        Me.txtPassword.Size = New System.Drawing.Size(184, 22)
        Me.txtPassword.TabIndex = 3
        Me.txtPassword.Text = ""
        '
        'butTest
        '
        Me.butTest.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.butTest.BtnShape = MyXPButton.emunType.BtnShape.Normal
        Me.butTest.BtnStyle = MyXPButton.emunType.XPStyle.Gradient
        Me.butTest.Location = New System.Drawing.Point(400, 220)
        Me.butTest.Name = "butTest"
        Me.butTest.Size = New System.Drawing.Size(72, 24)
        Me.butTest.TabIndex = 3
        Me.butTest.Text = "測試連線"
        '
        'frmSQLServer1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(494, 295)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.butTest)
        Me.Controls.Add(Me.txtDataBase)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmSQLServer1"
        Me.Text = "建立新的資料來源至 SQL Server"
        Me.Controls.SetChildIndex(Me.Line1, 0)
        Me.Controls.SetChildIndex(Me.butStop, 0)
        Me.Controls.SetChildIndex(Me.butNext, 0)
        Me.Controls.SetChildIndex(Me.butPrior, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.txtServer, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.txtDataBase, 0)
        Me.Controls.SetChildIndex(Me.butTest, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
