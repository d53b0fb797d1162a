Namespace ImportEmail
Partial Class frmText1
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
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents MyXPButton1 As MyXPButton.MyXPButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoTab As System.Windows.Forms.RadioButton
    Friend WithEvents rdoComma As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSemicolon As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSpace As System.Windows.Forms.RadioButton
    Friend WithEvents rdoOther As System.Windows.Forms.RadioButton
    Friend WithEvents txtOther As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.MyXPButton1 = New MyXPButton.MyXPButton
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoTab = New System.Windows.Forms.RadioButton
        Me.rdoComma = New System.Windows.Forms.RadioButton
        Me.rdoSemicolon = New System.Windows.Forms.RadioButton
        Me.rdoSpace = New System.Windows.Forms.RadioButton
        Me.rdoOther = New System.Windows.Forms.RadioButton
        Me.txtOther = New System.Windows.Forms.TextBox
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
        Me.Label1.Size = New System.Drawing.Size(240, 23)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "選擇或輸入文字檔案名稱 :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(168, 48)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(232, 22)
        Me.txtFileName.TabIndex = 0
        Me.txtFileName.Text = ""
        '
        'MyXPButton1
        '
        Me.MyXPButton1.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.MyXPButton1.BtnShape = MyXPButton.emunType.BtnShape.Normal
        Me.MyXPButton1.BtnStyle = MyXPButton.emunType.XPStyle.Default
        Me.MyXPButton1.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.MyXPButton1.Location = New System.Drawing.Point(400, 48)
        Me.MyXPButton1.Name = "MyXPButton1"
        Me.MyXPButton1.Size = New System.Drawing.Size(32, 22)
        Me.MyXPButton1.TabIndex = 1
        Me.MyXPButton1.Text = "..."
        Me.ToolTip1.SetToolTip(Me.MyXPButton1, "瀏覽檔案")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "txt"
        Me.OpenFileDialog1.Filter = "文字檔 (*.txt;*.csv)|*.txt;*.csv|所有檔案 (*.*)|*.*"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoTab)
        Me.GroupBox1.Controls.Add(Me.rdoComma)
        Me.GroupBox1.Controls.Add(Me.rdoSemicolon)
        Me.GroupBox1.Controls.Add(Me.rdoSpace)
        Me.GroupBox1.Controls.Add(Me.rdoOther)
        Me.GroupBox1.Controls.Add(Me.txtOther)
        Me.GroupBox1.Location = New System.Drawing.Point(168, 88)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(264, 96)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "分隔符號"
        '
        'rdoTab
        '
        Me.rdoTab.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.rdoTab.Location = New System.Drawing.Point(16, 24)
        Me.rdoTab.Name = "rdoTab"
        Me.rdoTab.Size = New System.Drawing.Size(64, 20)
        Me.rdoTab.TabIndex = 0
        Me.rdoTab.Text = "Tab"
        '
        'rdoComma
        '
        Me.rdoComma.Checked = True
        Me.rdoComma.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.rdoComma.Location = New System.Drawing.Point(96, 24)
        Me.rdoComma.Name = "rdoComma"
        Me.rdoComma.Size = New System.Drawing.Size(64, 20)
        Me.rdoComma.TabIndex = 1
        Me.rdoComma.TabStop = True
        Me.rdoComma.Text = "逗號"
        '
        'rdoSemicolon
        '
        Me.rdoSemicolon.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.rdoSemicolon.Location = New System.Drawing.Point(176, 24)
        Me.rdoSemicolon.Name = "rdoSemicolon"
        Me.rdoSemicolon.Size = New System.Drawing.Size(64, 20)
        Me.rdoSemicolon.TabIndex = 2
        Me.rdoSemicolon.Text = "分號"
        '
        'rdoSpace
        '
        Me.rdoSpace.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.rdoSpace.Location = New System.Drawing.Point(16, 56)
        Me.rdoSpace.Name = "rdoSpace"
        Me.rdoSpace.Size = New System.Drawing.Size(64, 20)
        Me.rdoSpace.TabIndex = 3
        Me.rdoSpace.Text = "空格"
        '
        'rdoOther
        '
        Me.rdoOther.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.rdoOther.Location = New System.Drawing.Point(96, 56)
        Me.rdoOther.Name = "rdoOther"
        Me.rdoOther.Size = New System.Drawing.Size(64, 20)
        Me.rdoOther.TabIndex = 4
        Me.rdoOther.Text = "其他 :"
        '
        'txtOther
        '
        Me.txtOther.Location = New System.Drawing.Point(160, 55)
        Me.txtOther.MaxLength = 1
        Me.txtOther.Name = "txtOther"
        Me.txtOther.Size = New System.Drawing.Size(32, 22)
        Me.txtOther.TabIndex = 5
        Me.txtOther.Text = ""
        '
        'frmText1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(494, 295)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MyXPButton1)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmText1"
        Me.Text = "建立新的資料來源至一般文字檔"
        Me.Controls.SetChildIndex(Me.Line1, 0)
        Me.Controls.SetChildIndex(Me.butStop, 0)
        Me.Controls.SetChildIndex(Me.butNext, 0)
        Me.Controls.SetChildIndex(Me.butPrior, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.txtFileName, 0)
        Me.Controls.SetChildIndex(Me.MyXPButton1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
