' Second step of an Excel import wizard. On load it reads the connection string and sheet name
' from SetInfo.List and queries the whole sheet through OLE DB. It shows the sheet in a grid whose
' columns are renamed to numbered labels, with the sheet's header names as the first row. Each
' field's combo box gets its own list of those labels, headed by the column-0 label that means no
' column. On Next, BeforeNextCheck turns each chosen label back into its number, requires customer
' ID, name and Email to be nonzero, and stores all eight numbers in SetInfo.
Imports System.Data.OleDb

Namespace ImportEmail
Public Class frmExcel2

    Dim connectionString As String

    Public Sub New()
        MyBase.New()

        '         Windows Form 設計工具所需的呼叫。
        InitializeComponent()

        '新增任何建構函式程式碼
        '在呼叫 InitializeComponent 之後

    End Sub

    Private Sub frmExcel2_ClickPriorButton(ByVal sender As Object) Handles MyBase.ClickPriorButton
        ' Prior only names frmExcel1 as the form to show next; none of the choices made here are
        ' saved.
        Me.ActionForm = GetType(frmExcel1)
    End Sub

    Private Sub frmExcel2_ClickNextButton(ByVal sender As Object) Handles MyBase.ClickNextButton
        ' On success DialogResult Yes and frmExcel3 move the wizard on; on failure DialogResult
        ' None keeps this form open so the user can correct the choice.
        If Me.BeforeNextCheck() Then
            Me.DialogResult = DialogResult.Yes
            Me.ActionForm = GetType(frmExcel3)
        Else
            Me.DialogResult = DialogResult.None
        End If
    End Sub

    ''' <summary>
    ''' SetInfo is written only when every check passes, so a failed check leaves earlier values in
    ''' place.
    ''' </summary>
    Private Function BeforeNextCheck() As Boolean
        Dim CustomerID, CustomerName As String
        Dim TEL1, TEL2, Mobile, Email, Address1, Address2 As String
        Dim ci As Integer
        ' The boxes stay unbound when the sheet could not be read.
        If Me.cboCustomerID.SelectedValue Is Nothing Then
            MessageBox.Show("請選擇客戶帳號的欄位", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        CustomerID = Me.cboCustomerID.SelectedValue.ToString
        CustomerName = Me.cboCustomerName.SelectedValue.ToString
        Email = Me.cboEmail.SelectedValue.ToString
        TEL1 = Me.cboTEL1.SelectedValue.ToString
        TEL2 = Me.cboTEL2.SelectedValue.ToString
        Mobile = Me.cboMobile.SelectedValue.ToString
        Address1 = Me.cboAddress1.SelectedValue.ToString
        Address2 = Me.cboAddress2.SelectedValue.ToString

        ' Each label has the form 第 N 欄, so the number starts at index 2 and ends one space before
        ' 欄. For 第 12 欄, IndexOf gives 5 and Substring(2, 2) yields 12.
        ci = Email.IndexOf("欄")
        Email = Email.Substring(2, ci - 3)

        ci = CustomerID.IndexOf("欄")
        CustomerID = CustomerID.Substring(2, ci - 3)

        ci = CustomerName.IndexOf("欄")
        CustomerName = CustomerName.Substring(2, ci - 3)

        ' A 0 means the default first entry was left selected; the checks run in this order, so
        ' only the first missing field is reported.
        If CustomerID = "0" Then
            MessageBox.Show("請選擇客戶帳號的欄位", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        ElseIf CustomerName = "0" Then
            MessageBox.Show("請選擇客戶名稱的欄位", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        ElseIf Email = "0" Then
            MessageBox.Show("請選擇客戶 Email 欄位", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        ' Phone, mobile and address columns are optional, so a 0 passes through and is stored as
        ' is.
        ci = TEL1.IndexOf("欄")
        TEL1 = TEL1.Substring(2, ci - 3)

        ci = TEL2.IndexOf("欄")
        TEL2 = TEL2.Substring(2, ci - 3)

        ci = Mobile.IndexOf("欄")
        Mobile = Mobile.Substring(2, ci - 3)

        ci = Address1.IndexOf("欄")
        Address1 = Address1.Substring(2, ci - 3)

        ci = Address2.IndexOf("欄")
        Address2 = Address2.Substring(2, ci - 3)

        ' Each value is a 1-based position in the sheet's column order, held as a string, with 0
        ' meaning none.
        SetInfo.CustomerID = CustomerID
        SetInfo.CustomerName = CustomerName
        SetInfo.TEL1 = TEL1
        SetInfo.TEL2 = TEL2
        SetInfo.Mobile = Mobile
        SetInfo.Email = Email
        SetInfo.Address1 = Address1
        SetInfo.Address2 = Address2

        Return True
    End Function

    Private Sub frmExcel2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.PictureBox1.Visible = False
        Me.Size = New Size(616, 400)

        ' Both entries are read without a check, so they must be in SetInfo.List before this form
        ' loads.
        Me.connectionString = SetInfo.List.Item("ConnectionString").ToString()
        Dim tableName As String = SetInfo.List.Item("SheetName").ToString()

        Me.DataGrid1.GenerateTableStyles()
        Me.RetrieveColumns(tableName)
    End Sub

    ''' <summary>
    ''' 開始擷取Excel中選定的Sheet名細資料
    ''' </summary>
    Private Sub RetrieveColumns(ByVal sheetName As String)

        Dim cn As OleDbConnection = New OleDbConnection(Me.connectionString)
        ' The $ suffix inside brackets addresses a whole worksheet by name through the OLE DB
        ' Excel provider.
        Dim strSQL As String = "SELECT * FROM [" & sheetName & "$]"
        Dim adt As OleDbDataAdapter = New OleDbDataAdapter(strSQL, cn)
        Dim ds As DataSet = New DataSet()

        Try
            adt.Fill(ds)
        Catch ex As Exception
            ' Any fill failure is reported as a missing sheet. The method then returns with the
            ' combo boxes and grid left unbound, and Next asks for the customer ID column.
            MessageBox.Show("選擇的工作表不存在", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        Dim colname As String


        Dim arrCustomerCode As ArrayList = New ArrayList()
        Dim arrCustomerName As ArrayList = New ArrayList()
        Dim arrPHONE1 As ArrayList = New ArrayList()
        Dim arrPHONE2 As ArrayList = New ArrayList()
        Dim arrMOBILE As ArrayList = New ArrayList()
        Dim arrEMAIL As ArrayList = New ArrayList()

        Dim arrADDRESS1 As ArrayList = New ArrayList()
        Dim arrADDRESS2 As ArrayList = New ArrayList()

        Dim col(ds.Tables(0).Columns.Count - 1) As String

        Dim dt As DataTable = New DataTable

        '填預設為第零行
        arrCustomerCode.Add("第 0 欄")
        arrCustomerName.Add("第 0 欄")

        arrPHONE1.Add("第 0 欄")
        arrPHONE2.Add("第 0 欄")
        arrMOBILE.Add("第 0 欄")
        arrEMAIL.Add("第 0 欄")

        arrADDRESS1.Add("第 0 欄")
        arrADDRESS2.Add("第 0 欄")


        '串欄位序數
        Dim i As Integer
        For i = 0 To ds.Tables(0).Columns.Count - 1
            ' Labels start at 1, so sheet column i appears as entry i + 1 in every combo list,
            ' after the 0 entry.
            colname = "第 " & (i + 1).ToString & " 欄"

            col(i) = ds.Tables(0).Columns(i).ColumnName
            dt.Columns.Add(colname)
            arrCustomerCode.Add(colname)
            arrCustomerName.Add(colname)
            arrPHONE1.Add(colname)
            arrPHONE2.Add(colname)
            arrMOBILE.Add(colname)
            arrEMAIL.Add(colname)

            arrADDRESS1.Add(colname)
            arrADDRESS2.Add(colname)
        Next

        ' Loaded first, so the grid's top row shows the sheet's header names under the numbered
        ' columns.
        dt.LoadDataRow(col, False)


        Dim dtr(ds.Tables(0).Rows.Count - 1) As DataRow
        '串記錄數
        Dim j As Integer
        ds.Tables(0).Rows.CopyTo(dtr, 0)
        For j = 0 To dtr.Length - 1
            ' Rows are appended by value, so each item lands in the renamed column at the same
            ' position.
            dt.LoadDataRow(dtr(j).ItemArray(), False)
        Next


        Me.cboCustomerID.DataSource = arrCustomerCode

        Me.cboCustomerName.DataSource = arrCustomerName

        Me.cboTEL1.DataSource = arrPHONE1
        Me.cboTEL2.DataSource = arrPHONE2

        Me.cboMobile.DataSource = arrMOBILE
        Me.cboEmail.DataSource = arrEMAIL

        Me.cboAddress1.DataSource = arrADDRESS1
        Me.cboAddress2.DataSource = arrADDRESS2


        Me.DataGrid1.DataSource = dt

    End Sub

    ''' <summary>
    ''' Clearing the data sources makes SelectedValue Nothing, which BeforeNextCheck reports as a
    ''' missing customer ID column.
    ''' </summary>
    Private Sub txtTable_Validated(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.cboCustomerID.DataSource = Nothing
        Me.cboCustomerName.DataSource = Nothing

        Me.cboTEL1.DataSource = Nothing
        Me.cboTEL2.DataSource = Nothing

        Me.cboMobile.DataSource = Nothing
        Me.cboEmail.DataSource = Nothing

        Me.cboAddress1.DataSource = Nothing
        Me.cboAddress2.DataSource = Nothing

    End Sub


End Class
End Namespace
