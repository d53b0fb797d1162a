<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucBase
    Inherits System.Windows.Forms.UserControl

    'UserControl 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents PanelTitle As System.Windows.Forms.Panel
    Friend WithEvents ProgramTitle1 As eDmMaster.WinControls.ProgramTitle
    Friend WithEvents picClose As System.Windows.Forms.PictureBox

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucBase))
        Me.picClose = New System.Windows.Forms.PictureBox()
        Me.PanelTitle = New System.Windows.Forms.Panel()
        Me.ProgramTitle1 = New eDmMaster.WinControls.ProgramTitle()
        Me.PanelTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'picClose
        '
        Me.picClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.picClose.BackgroundImage = CType(resources.GetObject("picClose.BackgroundImage"), System.Drawing.Image)
        Me.picClose.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.picClose.Location = New System.Drawing.Point(664, 4)
        Me.picClose.Name = "picClose"
        Me.picClose.Size = New System.Drawing.Size(17, 15)
        Me.picClose.TabIndex = 1
        Me.picClose.TabStop = False
        Me.picClose.Visible = False
        '
        'PanelTitle
        '
        Me.PanelTitle.BackColor = System.Drawing.Color.Transparent
        Me.PanelTitle.Controls.Add(Me.picClose)
        Me.PanelTitle.Controls.Add(Me.ProgramTitle1)
        Me.PanelTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTitle.Location = New System.Drawing.Point(0, 0)
        Me.PanelTitle.Name = "PanelTitle"
        Me.PanelTitle.Size = New System.Drawing.Size(688, 37)
        Me.PanelTitle.TabIndex = 4
        '
        'ProgramTitle1
        '
        Me.ProgramTitle1.BackColor = System.Drawing.Color.Transparent
        Me.ProgramTitle1.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ProgramTitle1.ForeColor = System.Drawing.Color.Indigo
        Me.ProgramTitle1.Location = New System.Drawing.Point(4, 4)
        Me.ProgramTitle1.Name = "ProgramTitle1"
        Me.ProgramTitle1.Size = New System.Drawing.Size(660, 32)
        Me.ProgramTitle1.TabIndex = 2
        Me.ProgramTitle1.Text = "程 式 標 題"
        Me.ProgramTitle1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ucBase
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.Controls.Add(Me.PanelTitle)
        Me.Name = "ucBase"
        Me.Size = New System.Drawing.Size(688, 488)
        Me.PanelTitle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
