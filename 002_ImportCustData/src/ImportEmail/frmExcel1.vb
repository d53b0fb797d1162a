' Excel step of the import wizard. It collects a workbook path and sheet name, and ExcelHelper
' builds and tests a connection string from them. Only a successful test on Next stores
' ConnectionString and SheetName in the shared SetInfo.List and advances to frmExcel2. Load reads
' those two entries back when the user returns to this page, and Prior goes back to the source
' chooser.
Imports ImportBase.Components.Config
Imports ImportBase.Components.Data
Imports MyXPButton
Namespace ImportEmail
Public Class frmExcel1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Holds the string built by the latest TestConnection call. Next copies it into SetInfo.List
    ''' only when that test succeeds.
    ''' </summary>
    Private connectionString As String

    Private Sub frmExcel1_ClickPriorButton(ByVal sender As System.Object) Handles Me.ClickPriorButton
        Me.ActionForm = GetType(frmChooseSource)
    End Sub

    ''' <summary>
    ''' On success, ConnectionString and SheetName are always written together, which Load relies
    ''' on. An existing key is overwritten instead of being added a second time. Setting
    ''' DialogResult to None keeps the user on this page after a failed check.
    ''' </summary>
    Private Sub frmExcel1_ClickNextButton(ByVal sender As System.Object) Handles Me.ClickNextButton
        If TestConnection() Then
            If SetInfo.List.Contains("ConnectionString") Then
                SetInfo.List("ConnectionString") = connectionString
            Else
                SetInfo.List.Add("ConnectionString", connectionString)
            End If

            If SetInfo.List.Contains("SheetName") Then
                SetInfo.List("SheetName") = txtSheetName.Text
            Else
                SetInfo.List.Add("SheetName", txtSheetName.Text)
            End If

            Me.ActionForm = GetType(frmExcel2)
            Me.DialogResult = DialogResult.Yes
        Else
            Me.DialogResult = DialogResult.None
        End If
    End Sub

    ''' <summary>
    ''' Refills the fields when the user comes back from a later page. The file name is recovered by
    ''' parsing the stored connection string. SheetName is read without a check because Next stores
    ''' it together with ConnectionString.
    ''' </summary>
    Private Sub frmExcel1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If SetInfo.List.Contains("ConnectionString") Then
            connectionString = SetInfo.List("ConnectionString").ToString
            Dim helper As New ExcelHelper
            helper.Parse(connectionString)

            Me.txtFileName.Text = helper.FileName
            Me.txtSheetName.Text = SetInfo.List("SheetName").ToString
        End If
    End Sub

    Private Sub butTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTest.Click
        If TestConnection() Then
            Dim strMsg As String = "測試連線 Excel工作表成功."

            MessageBox.Show(strMsg, "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Checks the file name before the sheet name and stops at the first blank one with a message.
    ''' The field is set before the test runs, so it holds the string from the latest attempt even
    ''' when that attempt fails.
    ''' </summary>
    Private Function TestConnection() As Boolean
        If txtFileName.Text.Length = 0 Then
            MessageBox.Show("請輸入 Excel 檔案名稱", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        Else
            If txtSheetName.Text.Length = 0 Then
                MessageBox.Show("請輸入 Excel 工作表名稱", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        End If

        Dim helper As New ExcelHelper
        helper.FileName = txtFileName.Text
        helper.SheetName = txtSheetName.Text

        connectionString = helper.GetConnectionString

        Return helper.TestConnection
    End Function

    ''' <summary>
    ''' The file name changes only when the dialog returns OK. Cancelling keeps whatever was typed.
    ''' </summary>
    Private Sub MyXPButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyXPButton1.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            txtFileName.Text = OpenFileDialog1.FileName
        End If
    End Sub
End Class
End Namespace
