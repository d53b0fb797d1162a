Namespace ImportEmail
Partial Public Class frmBase
    Inherits System.Windows.Forms.Form

    Protected Friend WithEvents butPrior As MyXPButton.MyXPButton
    Protected Friend WithEvents butStop As MyXPButton.MyXPButton
    Protected Friend WithEvents butNext As MyXPButton.MyXPButton
    Protected Friend WithEvents Line1 As eDmMaster.WinControls.Line
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It may be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmBase))
        Me.butStop = New MyXPButton.MyXPButton
        Me.butNext = New MyXPButton.MyXPButton
        Me.butPrior = New MyXPButton.MyXPButton
        Me.Line1 = New eDmMaster.WinControls.Line
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'butStop
        '
        Me.butStop.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.butStop.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.butStop.BtnStyle = MyXPButton.emunType.XPStyle.Standard
        Me.butStop.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butStop.Location = New System.Drawing.Point(408, 264)
        Me.butStop.Name = "butStop"
        Me.butStop.Size = New System.Drawing.Size(72, 24)
        Me.butStop.TabIndex = 1
        Me.butStop.Text = "取消"
        '
        'butNext
        '
        Me.butNext.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.butNext.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.butNext.BtnStyle = MyXPButton.emunType.XPStyle.Standard
        Me.butNext.Location = New System.Drawing.Point(328, 264)
        Me.butNext.Name = "butNext"
        Me.butNext.Size = New System.Drawing.Size(72, 24)
        Me.butNext.TabIndex = 0
        Me.butNext.Text = "下一步"
        '
        'butPrior
        '
        Me.butPrior.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.butPrior.BtnShape = MyXPButton.emunType.BtnShape.Rectangle
        Me.butPrior.BtnStyle = MyXPButton.emunType.XPStyle.Standard
        Me.butPrior.Location = New System.Drawing.Point(248, 264)
        Me.butPrior.Name = "butPrior"
        Me.butPrior.Size = New System.Drawing.Size(72, 24)
        Me.butPrior.TabIndex = 2
        Me.butPrior.Text = "上一步"
        '
        'Line1
        '
        Me.Line1.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Line1.LineStyle = eDmMaster.WinControls.LineStyle.SingleShadow
        Me.Line1.Location = New System.Drawing.Point(8, 256)
        Me.Line1.Name = "Line1"
        Me.Line1.ShdowColor = System.Drawing.Color.White
        Me.Line1.Size = New System.Drawing.Size(472, 8)
        Me.Line1.TabIndex = 5
        Me.Line1.Text = "Line1"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(126, 226)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'frmBase
        '
        Me.AcceptButton = Me.butNext
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.CancelButton = Me.butStop
        Me.ClientSize = New System.Drawing.Size(494, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.butPrior)
        Me.Controls.Add(Me.butNext)
        Me.Controls.Add(Me.butStop)
        Me.Controls.Add(Me.Line1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBase"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "客戶資料匯入精靈"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
