Namespace ImportEmail
Partial Class frmAccess1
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
    Friend WithEvents butTest As MyXPButton.MyXPButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.MyXPButton1 = New MyXPButton.MyXPButton
        Me.butTest = New MyXPButton.MyXPButton
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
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
        Me.Label1.Text = "選擇或輸入 Access 檔案名稱 :"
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
        'butTest
        '
        Me.butTest.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.butTest.BtnShape = MyXPButton.emunType.BtnShape.Normal
        Me.butTest.BtnStyle = MyXPButton.emunType.XPStyle.Gradient
        Me.butTest.Location = New System.Drawing.Point(400, 96)
        Me.butTest.Name = "butTest"
        Me.butTest.Size = New System.Drawing.Size(72, 24)
        Me.butTest.TabIndex = 2
        Me.butTest.Text = "測試連線"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "mdb"
        Me.OpenFileDialog1.Filter = "Microsoft Access 資料庫 (*.mdb)|*.mdb"
        '
        'frmAccess1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(494, 295)
        Me.Controls.Add(Me.MyXPButton1)
        Me.Controls.Add(Me.butTest)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmAccess1"
        Me.Text = "建立新的資料來源至 Access 資料庫"
        Me.Controls.SetChildIndex(Me.Line1, 0)
        Me.Controls.SetChildIndex(Me.butStop, 0)
        Me.Controls.SetChildIndex(Me.butNext, 0)
        Me.Controls.SetChildIndex(Me.butPrior, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.txtFileName, 0)
        Me.Controls.SetChildIndex(Me.butTest, 0)
        Me.Controls.SetChildIndex(Me.MyXPButton1, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
