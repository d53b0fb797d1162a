<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DataGrid1 As eDmMaster.WinControls.MyDataGrid
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboCustomerName As System.Windows.Forms.ComboBox
    Friend WithEvents cboCustomerID As System.Windows.Forms.ComboBox
    Friend WithEvents cboTEL1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboEmail As System.Windows.Forms.ComboBox
    Friend WithEvents cboMobile As System.Windows.Forms.ComboBox
    Friend WithEvents cboTEL2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboAddress2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboAddress1 As System.Windows.Forms.ComboBox
    Friend WithEvents Line1 As eDmMaster.WinControls.Line
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    'NOTE: 下列程序為 Windows Form 設計工具所需的程序
    '不可以使用 Windows Form 設計工具進行修改。
    '不可以使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DataGrid1 = New eDmMaster.WinControls.MyDataGrid
        Me.cboCustomerName = New System.Windows.Forms.ComboBox
        Me.cboCustomerID = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.cboTEL1 = New System.Windows.Forms.ComboBox
        Me.cboEmail = New System.Windows.Forms.ComboBox
        Me.cboMobile = New System.Windows.Forms.ComboBox
        Me.cboTEL2 = New System.Windows.Forms.ComboBox
        Me.cboAddress2 = New System.Windows.Forms.ComboBox
        Me.cboAddress1 = New System.Windows.Forms.ComboBox
        Me.Line1 = New eDmMaster.WinControls.Line
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowDrop = True
        Me.DataGrid1.AlternatingBackColor = System.Drawing.Color.Lavender
        Me.DataGrid1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DataGrid1.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DataGrid1.CaptionBackColor = System.Drawing.Color.Lavender
        Me.DataGrid1.CaptionFont = New System.Drawing.Font("Tahoma", 8.0!)
        Me.DataGrid1.CaptionForeColor = System.Drawing.Color.Brown
        Me.DataGrid1.CaptionText = "資料內容"
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.FlatMode = True
        Me.DataGrid1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.DataGrid1.ForeColor = System.Drawing.Color.MidnightBlue
        Me.DataGrid1.GridLineColor = System.Drawing.Color.Gainsboro
        Me.DataGrid1.HeaderBackColor = System.Drawing.Color.LightSteelBlue
        Me.DataGrid1.HeaderFont = New System.Drawing.Font("Tahoma", 8.0!)
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.LinkColor = System.Drawing.Color.Teal
        Me.DataGrid1.Location = New System.Drawing.Point(16, 144)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.ParentRowsBackColor = System.Drawing.Color.Gainsboro
        Me.DataGrid1.ParentRowsForeColor = System.Drawing.Color.MidnightBlue
        Me.DataGrid1.PreferredRowHeight = 22
        Me.DataGrid1.RowHeaderWidth = 25
        Me.DataGrid1.SelectionBackColor = System.Drawing.Color.CadetBlue
        Me.DataGrid1.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.DataGrid1.Size = New System.Drawing.Size(584, 136)
        Me.DataGrid1.TabIndex = 23
        '
        'cboCustomerName
        '
        Me.cboCustomerName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomerName.Location = New System.Drawing.Point(160, 48)
        Me.cboCustomerName.Name = "cboCustomerName"
        Me.cboCustomerName.Size = New System.Drawing.Size(120, 20)
        Me.cboCustomerName.TabIndex = 20
        '
        'cboCustomerID
        '
        Me.cboCustomerID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomerID.Location = New System.Drawing.Point(160, 24)
        Me.cboCustomerID.Name = "cboCustomerID"
        Me.cboCustomerID.Size = New System.Drawing.Size(120, 20)
        Me.cboCustomerID.TabIndex = 19
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 24)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "選擇 客戶名稱的欄位 : "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 24)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "選擇 客戶帳號的欄位 : "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.Location = New System.Drawing.Point(296, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 24)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "選擇 客戶 Email 欄位 : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label6.Location = New System.Drawing.Point(16, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 24)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "選擇 電話１的欄位 : "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 24)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "選擇 電話２的欄位 : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label5.Location = New System.Drawing.Point(296, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 24)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "選擇 行動電話的欄位 : "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label7.Location = New System.Drawing.Point(296, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(144, 24)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "選擇 地址１的欄位 : "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("新細明體", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label8.Location = New System.Drawing.Point(296, 96)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(144, 24)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "選擇 地址２的欄位 : "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboTEL1
        '
        Me.cboTEL1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTEL1.Location = New System.Drawing.Point(160, 72)
        Me.cboTEL1.Name = "cboTEL1"
        Me.cboTEL1.Size = New System.Drawing.Size(120, 20)
        Me.cboTEL1.TabIndex = 33
        '
        'cboEmail
        '
        Me.cboEmail.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmail.Location = New System.Drawing.Point(448, 48)
        Me.cboEmail.Name = "cboEmail"
        Me.cboEmail.Size = New System.Drawing.Size(120, 20)
        Me.cboEmail.TabIndex = 32
        '
        'cboMobile
        '
        Me.cboMobile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMobile.Location = New System.Drawing.Point(448, 24)
        Me.cboMobile.Name = "cboMobile"
        Me.cboMobile.Size = New System.Drawing.Size(120, 20)
        Me.cboMobile.TabIndex = 35
        '
        'cboTEL2
        '
        Me.cboTEL2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTEL2.Location = New System.Drawing.Point(160, 96)
        Me.cboTEL2.Name = "cboTEL2"
        Me.cboTEL2.Size = New System.Drawing.Size(120, 20)
        Me.cboTEL2.TabIndex = 34
        '
        'cboAddress2
        '
        Me.cboAddress2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAddress2.Location = New System.Drawing.Point(448, 96)
        Me.cboAddress2.Name = "cboAddress2"
        Me.cboAddress2.Size = New System.Drawing.Size(120, 20)
        Me.cboAddress2.TabIndex = 37
        '
        'cboAddress1
        '
        Me.cboAddress1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAddress1.Location = New System.Drawing.Point(448, 72)
        Me.cboAddress1.Name = "cboAddress1"
        Me.cboAddress1.Size = New System.Drawing.Size(120, 20)
        Me.cboAddress1.TabIndex = 36
        '
        'Line1
        '
        Me.Line1.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Line1.LineStyle = eDmMaster.WinControls.LineStyle.SingleShadow
        Me.Line1.Location = New System.Drawing.Point(16, 288)
        Me.Line1.Name = "Line1"
        Me.Line1.ShdowColor = System.Drawing.Color.White
        Me.Line1.Size = New System.Drawing.Size(584, 8)
        Me.Line1.TabIndex = 38
        Me.Line1.Text = "Line1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.cboTEL1)
        Me.GroupBox1.Controls.Add(Me.cboEmail)
        Me.GroupBox1.Controls.Add(Me.cboMobile)
        Me.GroupBox1.Controls.Add(Me.cboTEL2)
        Me.GroupBox1.Controls.Add(Me.cboAddress2)
        Me.GroupBox1.Controls.Add(Me.cboAddress1)
        Me.GroupBox1.Controls.Add(Me.cboCustomerName)
        Me.GroupBox1.Controls.Add(Me.cboCustomerID)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(584, 128)
        Me.GroupBox1.TabIndex = 39
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "選擇欄位"
        '
        'Form3
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(608, 333)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.DataGrid1)
        Me.Name = "Form3"
        Me.Text = "匯入精靈 匯入精靈"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
