Namespace ImportEmail
Public Class frmAccess1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private connectionString As String

    Private Sub frmAccess1_ClickPriorButton(ByVal sender As System.Object) Handles Me.ClickPriorButton
        Me.ActionForm = GetType(frmChooseSource)
    End Sub

    Private Sub frmAccess1_ClickNextButton(ByVal sender As System.Object) Handles Me.ClickNextButton
        ' TestConnection also rebuilds connectionString from the text box, so the value stored
        ' below is the one just tested.
        If TestConnection() Then
            ' Update or add, so coming back to this step overwrites the earlier value.
            If SetInfo.List.Contains("ConnectionString") Then
                SetInfo.List("ConnectionString") = connectionString
            Else
                SetInfo.List.Add("ConnectionString", connectionString)
            End If

            Me.ActionForm = GetType(frmAccess2)
            Me.DialogResult = DialogResult.Yes
        Else
            ' None keeps the wizard on this step after a missing name or a failed test.
            Me.DialogResult = DialogResult.None
        End If
    End Sub

    Private Sub frmAccess1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If SetInfo.List.Contains("ConnectionString") Then
            connectionString = SetInfo.List("ConnectionString").ToString
            ' Only the file name is taken from the stored connection string.
            Dim builder As New System.Data.Common.DbConnectionStringBuilder
            builder.ConnectionString = connectionString

            Me.txtFileName.Text = CStr(builder("Data Source"))
        End If
    End Sub

    Private Sub butTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTest.Click
        If TestConnection() Then
            Dim strMsg As String = "測試連線 Access 資料庫成功."

            MessageBox.Show(strMsg, "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Checks the file name, then opens the database. Shows one message and returns False on
    ''' either failure rather than throwing.
    ''' </summary>
    Private Function TestConnection() As Boolean
        If txtFileName.Text.Length = 0 Then
            MessageBox.Show("請輸入 Access 檔案名稱", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        ' Set even when the test below fails.
        connectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & txtFileName.Text

        Dim con As System.Data.OleDb.OleDbConnection = Nothing
        Try
            ' Created inside the Try, as the constructor itself can throw where OLE DB is not
            ' available.
            con = New System.Data.OleDb.OleDbConnection(connectionString)
            con.Open()
            Return True
        Catch ex As Exception
            MessageBox.Show("測試連線失敗" & ControlChars.CrLf & ex.Message, "錯誤", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            If con IsNot Nothing Then con.Close()
        End Try
    End Function

    Private Sub MyXPButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyXPButton1.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            txtFileName.Text = OpenFileDialog1.FileName
        End If
    End Sub
End Class
End Namespace
