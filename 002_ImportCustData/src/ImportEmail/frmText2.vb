' Second step of a text-file import wizard. On load it reads a file path and delimiter from
' SetInfo.List, parses the file with TextHelper into a column-by-row string array, previews it in
' DataGrid1 and fills eight combo boxes with column labels. The Prior and Next handlers pick the
' wizard form to show through ActionForm. Next proceeds only when BeforeNextCheck has turned each
' label back into a column number, rejected 0 for ID, name or Email, and stored all eight numbers
' in SetInfo, the same shared state Load reads from.
Namespace ImportEmail
Public Class frmText2

    Public Sub New()
        MyBase.New()

        '呼叫 Windows Form 設計工具所需要的
        InitializeComponent()

        '在 InitializeComponent() 呼叫之後加入任何
        '初始設定

    End Sub

#Region " Wizard "

    ''' <summary>
    ''' Going back needs no validation, and the chosen columns are not saved.
    ''' </summary>
    Private Sub frmText2_ClickPriorButton(ByVal sender As Object) Handles Me.ClickPriorButton
        Me.ActionForm = GetType(frmText1)
    End Sub

    ''' <summary>
    ''' Yes plus frmText3 moves forward; None keeps the wizard on this form after a failed check.
    ''' </summary>
    Private Sub frmText2_ClickNextButton(ByVal sender As Object) Handles Me.ClickNextButton
        If BeforeNextCheck() Then
            Me.DialogResult = DialogResult.Yes
            Me.ActionForm = GetType(frmText3)
        Else
            Me.DialogResult = DialogResult.None
        End If
    End Sub

    ''' <summary>
    ''' Returns True only after all eight mappings are written to SetInfo; on failure it shows a
    ''' message and SetInfo is left unchanged.
    ''' </summary>
    Private Function BeforeNextCheck() As Boolean
        Dim cboCustomerIDValue As String = Me.cboCustomerID.SelectedValue.ToString
        Dim cboCustomerNameValue As String = Me.cboCustomerName.SelectedValue.ToString
        Dim cboEMAILValue As String = Me.cboEmail.SelectedValue.ToString
        Dim cboTEL1Value As String = Me.cboTEL1.SelectedValue.ToString
        Dim cboTEL2Value As String = Me.cboTEL2.SelectedValue.ToString
        Dim cboMOBILEValue As String = Me.cboMobile.SelectedValue.ToString
        Dim cboAddress1Value As String = Me.cboAddress1.SelectedValue.ToString
        Dim cboAddress2Value As String = Me.cboAddress2.SelectedValue.ToString
        Dim intPosition As Integer

        ' Labels have the form "第 N 欄", so the number starts at index 2 and ends before the space
        ' preceding 欄; for "第 12 欄" the marker is at 5 and Substring(2, 2) gives "12", for "第 0 欄"
        ' Substring(2, 1) gives "0".
        intPosition = cboEMAILValue.IndexOf("欄")
        cboEMAILValue = cboEMAILValue.Substring(2, intPosition - 3)

        intPosition = cboCustomerIDValue.IndexOf("欄")
        cboCustomerIDValue = cboCustomerIDValue.Substring(2, intPosition - 3)

        intPosition = cboCustomerNameValue.IndexOf("欄")
        cboCustomerNameValue = cboCustomerNameValue.Substring(2, intPosition - 3)

        ' "0" is the placeholder entry meaning no column was chosen; ID, name and Email are
        ' required and are checked before the optional fields are parsed.
        If cboCustomerIDValue = "0" Then
            MessageBox.Show("請選擇客戶帳號的欄位", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        If cboCustomerNameValue = "0" Then
            MessageBox.Show("請選擇客戶名稱的欄位", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        If cboEMAILValue = "0" Then
            MessageBox.Show("請選擇客戶 Email 欄位", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        ' Phone, mobile and address columns may stay at 0 and are stored without a check.
        intPosition = cboTEL1Value.IndexOf("欄")
        cboTEL1Value = cboTEL1Value.Substring(2, intPosition - 3)

        intPosition = cboTEL2Value.IndexOf("欄")
        cboTEL2Value = cboTEL2Value.Substring(2, intPosition - 3)

        intPosition = cboMOBILEValue.IndexOf("欄")
        cboMOBILEValue = cboMOBILEValue.Substring(2, intPosition - 3)

        intPosition = cboAddress1Value.IndexOf("欄")
        cboAddress1Value = cboAddress1Value.Substring(2, intPosition - 3)

        intPosition = cboAddress2Value.IndexOf("欄")
        cboAddress2Value = cboAddress2Value.Substring(2, intPosition - 3)

        ' Values are 1-based column numbers kept as strings, with "0" for an unmapped field.
        SetInfo.CustomerID = cboCustomerIDValue
        SetInfo.CustomerName = cboCustomerNameValue
        SetInfo.TEL1 = cboTEL1Value
        SetInfo.TEL2 = cboTEL2Value
        SetInfo.Mobile = cboMOBILEValue
        SetInfo.Email = cboEMAILValue
        SetInfo.Address1 = cboAddress1Value
        SetInfo.Address2 = cboAddress2Value

        Return True
    End Function

#End Region

    ''' <summary>
    ''' Both are copied from SetInfo.List in Load and must be set before RetrieveData runs.
    ''' </summary>
    Dim _FilePath As String
    Dim _QuoteText As Char

    Private Sub frmText2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.PictureBox1.Visible = False
        Me.Size = New Size(624, 392)

        _FilePath = SetInfo.List.Item("FilePath").ToString

        ' CChar keeps only the first character of the stored value as the delimiter.
        _QuoteText = CChar(SetInfo.List.Item("QuoteText"))

        DataGrid1.GenerateTableStyles()
        RetrieveData()
    End Sub

    Private Sub RetrieveData()
        Dim iColumn, iRow, intColumn, intRow As Integer
        Dim strColumn As String
        Dim dcColumn As DataColumn
        Dim drRow As DataRow

        Dim objText As New TextHelper
        objText.FileName = _FilePath
        objText.Delimiter = _QuoteText

        ' The array is indexed (column, row), so dimension 0 bounds the columns and dimension 1
        ' the rows; both loops below include these upper bounds.
        Dim strContent(,) As String = objText.Retrieve
        intColumn = strContent.GetUpperBound(0)
        intRow = strContent.GetUpperBound(1)

        Dim dt As New DataTable("Preview")
        Dim cboCustomerIDAry As New ArrayList
        Dim cboCustomerNameAry As New ArrayList
        Dim cboTEL1Ary As New ArrayList
        Dim cboTEL2Ary As New ArrayList
        Dim cboMOBILEAry As New ArrayList
        Dim cboEMAILAry As New ArrayList
        Dim cboAddress1Ary As New ArrayList
        Dim cboAddress2Ary As New ArrayList

        ' Each list starts with the placeholder, so index 0 in every combo means no column and
        ' real columns begin at 1.
        cboCustomerIDAry.Add("第 0 欄")
        cboCustomerNameAry.Add("第 0 欄")
        cboTEL1Ary.Add("第 0 欄")
        cboTEL2Ary.Add("第 0 欄")
        cboMOBILEAry.Add("第 0 欄")
        cboEMAILAry.Add("第 0 欄")
        cboAddress1Ary.Add("第 0 欄")
        cboAddress2Ary.Add("第 0 欄")

        For iColumn = 0 To intColumn
            ' Labels are 1-based: array column 0 becomes "第 1 欄", the number BeforeNextCheck later
            ' parses back.
            strColumn = "第 " & (iColumn + 1).ToString & " 欄"
            dcColumn = New DataColumn(strColumn)
            dcColumn.DataType = GetType(System.String)
            dt.Columns.Add(dcColumn)

            cboCustomerIDAry.Add(strColumn)
            cboCustomerNameAry.Add(strColumn)
            cboTEL1Ary.Add(strColumn)
            cboTEL2Ary.Add(strColumn)
            cboMOBILEAry.Add(strColumn)
            cboEMAILAry.Add(strColumn)
            cboAddress1Ary.Add(strColumn)
            cboAddress2Ary.Add(strColumn)
        Next iColumn

        ' Each combo gets its own ArrayList, so selecting in one does not move the others through
        ' a shared binding position.
        Me.cboCustomerID.DataSource = cboCustomerIDAry
        Me.cboCustomerName.DataSource = cboCustomerNameAry
        Me.cboTEL1.DataSource = cboTEL1Ary
        Me.cboTEL2.DataSource = cboTEL2Ary
        Me.cboMobile.DataSource = cboMOBILEAry
        Me.cboEmail.DataSource = cboEMAILAry
        Me.cboAddress1.DataSource = cboAddress1Ary
        Me.cboAddress2.DataSource = cboAddress2Ary

        ' Each file row becomes a preview row, with cells copied by position into the columns
        ' created above.
        For iRow = 0 To intRow
            drRow = dt.NewRow
            For iColumn = 0 To intColumn
                drRow.Item(iColumn) = strContent(iColumn, iRow)
            Next
            dt.Rows.Add(drRow)
        Next iRow
        Me.DataGrid1.DataSource = dt
    End Sub
End Class
End Namespace
