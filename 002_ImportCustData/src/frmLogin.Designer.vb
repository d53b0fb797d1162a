Partial Public Class frmLogin
    Inherits System.Windows.Forms.Form

    '提供 dispose 覆寫追蹤元件清單
    '到適當處以確定元件已被釋放
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具所需
    Private components As System.ComponentModel.IContainer

    '注意: 下列程序為 Windows Form 設計工具所需
    '可使用 Windows Form 設計工具修改
    '不要使用程式程式碼編輯器進行更改。
    Friend WithEvents txPasswordCode As System.Windows.Forms.TextBox
    Friend WithEvents txUserID As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents butCancel As MyXPButton.MyXPButton
    Friend WithEvents butlogin As MyXPButton.MyXPButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblGuide As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLogin))
        Me.txPasswordCode = New System.Windows.Forms.TextBox
        Me.txUserID = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.butCancel = New MyXPButton.MyXPButton
        Me.butlogin = New MyXPButton.MyXPButton
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblGuide = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txPasswordCode
        '
        Me.txPasswordCode.Location = New System.Drawing.Point(120, 120)
        Me.txPasswordCode.Name = "txPasswordCode"
        Me.txPasswordCode.PasswordChar = "*"c
        Me.txPasswordCode.Size = New System.Drawing.Size(104, 22)
        Me.txPasswordCode.TabIndex = 1
        Me.txPasswordCode.Text = ""
        Me.ToolTip1.SetToolTip(Me.txPasswordCode, "請注意大小寫之分")
        '
        'txUserID
        '
        Me.txUserID.Location = New System.Drawing.Point(120, 80)
        Me.txUserID.Name = "txUserID"
        Me.txUserID.Size = New System.Drawing.Size(104, 22)
        Me.txUserID.TabIndex = 0
        Me.txUserID.Text = ""
        Me.ToolTip1.SetToolTip(Me.txUserID, "請注意大小寫之分")
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(48, 125)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "使用者密碼"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(48, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "使用者帳號"
        '
        'butCancel
        '
        Me.butCancel.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.butCancel.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.butCancel.BtnStyle = MyXPButton.emunType.XPStyle.Bubble
        Me.butCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butCancel.Location = New System.Drawing.Point(144, 152)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(64, 24)
        Me.butCancel.TabIndex = 3
        Me.butCancel.Text = "取消"
        '
        'butlogin
        '
        Me.butlogin.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.butlogin.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.butlogin.BtnStyle = MyXPButton.emunType.XPStyle.Bubble
        Me.butlogin.Location = New System.Drawing.Point(72, 152)
        Me.butlogin.Name = "butlogin"
        Me.butlogin.Size = New System.Drawing.Size(64, 24)
        Me.butlogin.TabIndex = 2
        Me.butlogin.Text = "登入"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(1, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(272, 63)
        Me.PictureBox1.TabIndex = 13
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblGuide)
        Me.Panel1.Controls.Add(Me.butCancel)
        Me.Panel1.Controls.Add(Me.butlogin)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(274, 194)
        Me.Panel1.TabIndex = 14
        '
        'lblGuide
        '
        Me.lblGuide.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblGuide.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblGuide.ForeColor = System.Drawing.Color.Blue
        Me.lblGuide.Location = New System.Drawing.Point(232, 160)
        Me.lblGuide.Name = "lblGuide"
        Me.lblGuide.Size = New System.Drawing.Size(32, 23)
        Me.lblGuide.TabIndex = 4
        Me.lblGuide.Text = "說明"
        '
        'frmLogin
        '
        Me.AcceptButton = Me.butlogin
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.CancelButton = Me.butCancel
        Me.ClientSize = New System.Drawing.Size(274, 194)
        Me.Controls.Add(Me.txPasswordCode)
        Me.Controls.Add(Me.txUserID)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
