' A wizard step where the user names a table in the OleDb source whose connection string is kept
' in SetInfo, loads its columns and maps them to customer fields. Run queries the table and fills
' eight column pickers and a preview grid. Editing the table name clears the pickers. Next
' requires the ID, name and email mappings, then stores all eight choices and the table name in
' SetInfo and points ActionForm at frmAccess3; Prior points it at frmAccess1.
Namespace ImportEmail
Public Class frmAccess2
    Inherits frmBase

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " My Code "

    Private Sub frmAccess2_ClickPriorButton(ByVal sender As Object) Handles Me.ClickPriorButton
        Me.ActionForm = GetType(frmAccess1)
    End Sub

    Private Sub frmAccess2_ClickNextButton(ByVal sender As Object) Handles Me.ClickNextButton
        If BeforeNextCheck() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Yes
            Me.ActionForm = GetType(frmAccess3)
        Else
            ' DialogResult is Yes only when every check passes; otherwise it is set back to None
            ' and ActionForm is left unchanged.
            Me.DialogResult = System.Windows.Forms.DialogResult.None
        End If
    End Sub

    Private Function BeforeNextCheck() As Boolean
        Dim strTable, strCustomerID, strCustomerName, strTEL1, strTEL2, strMobile, strEmail, strAddress1, strAddress2 As String

        '檢查文字是否有輸入
        strTable = txtTable.Text
        If strTable.Length = 0 Then
            MessageBox.Show("請輸入資料表名稱", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If


        ' Convert.ToString turns a Nothing SelectedValue, as after the pickers are cleared, into
        ' an empty string, so the length checks below catch both the blank entry and an unloaded
        ' picker.
        strCustomerID = Convert.ToString(cboCustomerID.SelectedValue)
        strCustomerName = Convert.ToString(cboCustomerName.SelectedValue)
        strTEL1 = Convert.ToString(cboTEL1.SelectedValue)
        strTEL2 = Convert.ToString(cboTEL2.SelectedValue)
        strMobile = Convert.ToString(cboMobile.SelectedValue)
        strEmail = Convert.ToString(cboEmail.SelectedValue)
        strAddress1 = Convert.ToString(cboAddress1.SelectedValue)
        strAddress2 = Convert.ToString(cboAddress2.SelectedValue)

        ' Only ID, name and email are required; the phone, mobile and address columns may stay
        ' blank and are stored as empty strings.
        If strCustomerID.Length = 0 Then
            MessageBox.Show("請選擇客戶帳號的欄位", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        ElseIf strCustomerName.Length = 0 Then
            MessageBox.Show("請選擇客戶名稱的欄位", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        ElseIf strEmail.Length = 0 Then
            MessageBox.Show("請選擇使用者 Email 欄位", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        SetInfo.CustomerID = strCustomerID
        SetInfo.CustomerName = strCustomerName
        SetInfo.TEL1 = strTEL1
        SetInfo.TEL2 = strTEL2
        SetInfo.Mobile = strMobile
        SetInfo.Email = strEmail
        SetInfo.Address1 = strAddress1
        SetInfo.Address2 = strAddress2


        ' Overwriting an existing entry keeps a single Table entry when the user returns to this
        ' step and presses Next again.
        If SetInfo.List.Contains("Table") Then
            SetInfo.List("Table") = strTable
        Else
            SetInfo.List.Add("Table", strTable)
        End If

        Return True
    End Function


    Private connectionString As String
    Private Sub frmAccess2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.PictureBox1.Visible = False
        Me.Size = New Size(624, 432)

        ' Assumes an earlier step has already stored a ConnectionString entry in SetInfo.List.
        connectionString = SetInfo.List("ConnectionString").ToString
    End Sub

    Private Sub RetrieveColumns(ByVal strTable As String)
        Dim connection As New System.Data.OleDb.OleDbConnection(connectionString)

        Dim sqlString As String
        ' Brackets are stripped so the name stays inside one bracketed identifier; for example,
        ' Cust]omers becomes SELECT * FROM [Customers].
        sqlString = "SELECT * FROM [" & strTable.Replace("[", "").Replace("]", "") & "]"

        Dim adapter As New System.Data.OleDb.OleDbDataAdapter(sqlString, connection)
        Dim ds As New DataSet
        Try
            ' Fill opens and closes the connection itself. Any failure lands here and leaves the
            ' grid, group box and pickers as they were.
            adapter.Fill(ds)
        Catch ex As System.Exception
            MessageBox.Show("選擇的資料表不存在", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        DataGrid1.Enabled = True
        GroupBox1.Enabled = True

        ' Each picker gets its own list, because combo boxes bound to one shared list share one
        ' position, so picking a column in one would change them all.
        Dim alTemp1 As New ArrayList()
        Dim alTemp2 As New ArrayList()
        Dim alTemp3 As New ArrayList()
        Dim alTemp4 As New ArrayList()
        Dim alTemp5 As New ArrayList()
        Dim alTemp6 As New ArrayList()
        Dim alTemp7 As New ArrayList()
        Dim alTemp8 As New ArrayList()

        ' The empty string sorts before every column name, so it is the first item and initial
        ' selection, which lets an optional field stay unmapped.
        alTemp1.Add("")
        alTemp2.Add("")
        alTemp3.Add("")
        alTemp4.Add("")
        alTemp5.Add("")
        alTemp6.Add("")
        alTemp7.Add("")
        alTemp8.Add("")

        For i As Integer = 0 To ds.Tables(0).Columns.Count - 1
            alTemp1.Add(ds.Tables(0).Columns(i).ColumnName)
            alTemp2.Add(ds.Tables(0).Columns(i).ColumnName)
            alTemp3.Add(ds.Tables(0).Columns(i).ColumnName)
            alTemp4.Add(ds.Tables(0).Columns(i).ColumnName)
            alTemp5.Add(ds.Tables(0).Columns(i).ColumnName)
            alTemp6.Add(ds.Tables(0).Columns(i).ColumnName)
            alTemp7.Add(ds.Tables(0).Columns(i).ColumnName)
            alTemp8.Add(ds.Tables(0).Columns(i).ColumnName)
        Next

        alTemp1.Sort()
        alTemp2.Sort()
        alTemp3.Sort()
        alTemp4.Sort()
        alTemp5.Sort()
        alTemp6.Sort()
        alTemp7.Sort()
        alTemp8.Sort()

        cboCustomerID.DataSource = alTemp1
        cboCustomerName.DataSource = alTemp2
        cboTEL1.DataSource = alTemp3
        cboTEL2.DataSource = alTemp4
        cboMobile.DataSource = alTemp5
        cboEmail.DataSource = alTemp6
        cboAddress1.DataSource = alTemp7
        cboAddress2.DataSource = alTemp8

        DataGrid1.DataSource = ds
        ' Setting DataMember to the table name shows its rows directly rather than the DataSet's
        ' list of tables.
        DataGrid1.DataMember = ds.Tables(0).TableName

    End Sub

    ''' <summary>
    ''' Changing the table name drops the column lists, so column choices from the previous table
    ''' can't be carried on. The required checks then fail until Run is pressed again. Leaving the
    ''' box without a change keeps them.
    ''' </summary>
    Private Sub txtTable_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTable.Validated
        If Not txtTable.Modified Then Exit Sub
        txtTable.Modified = False
        cboCustomerID.DataSource = Nothing
        cboCustomerName.DataSource = Nothing
        cboTEL1.DataSource = Nothing
        cboTEL2.DataSource = Nothing
        cboMobile.DataSource = Nothing
        cboEmail.DataSource = Nothing
        cboAddress1.DataSource = Nothing
        cboAddress2.DataSource = Nothing
    End Sub

    Private Sub butRun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butRun.Click
        Dim strTable As String

        '檢查文字是否有輸入
        strTable = txtTable.Text
        If strTable.Length = 0 Then
            MessageBox.Show("請輸入資料表名稱", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The empty-name check is repeated here because RetrieveColumns does not make it.
        RetrieveColumns(strTable)


    End Sub


#End Region

End Class
End Namespace
