' Final step of the customer import wizard: once the form loads and its timer fires, it reads the
' configured Excel sheet over OleDb, copies the mapped columns into an eight-column string table,
' and hands that table to SQLHelper to write it out. Progress is reported through ProgressBar1 and
' lbProcess. The shared SetInfo settings must already hold the connection string, the sheet name
' and each field's column number before this form opens.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Namespace ImportEmail
    Public Class frmExcel3

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

        End Sub

        ''' <summary>
        ''' Setting DialogResult closes the form when it is shown as a dialog, so the relabelled
        ''' Next button just ends the wizard.
        ''' </summary>
        Private Sub frmExcel3_ClickNextButton(ByVal sender As Object) Handles MyBase.ClickNextButton
            Me.DialogResult = DialogResult.OK
        End Sub

        ''' <summary>
        ''' Going back or stopping is disabled, so the import runs to the end once started.
        ''' </summary>
        Private Sub frmExcel3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            butNext.Text = "完成"
            butPrior.Enabled = False
            butStop.Enabled = False
            ' The import is started from the timer instead of here, so the form gets a chance to
            ' paint before the long-running copy begins.
            Timer1.Start()
        End Sub

        Private Sub TranserData()
            Dim strConn As String = SetInfo.List("ConnectionString").ToString
            Dim conn As OleDbConnection = New OleDbConnection(strConn)
            Dim sheetname As String = SetInfo.List("SheetName").ToString
            ' The settings hold 1-based column numbers; subtracting one gives the DataRow index,
            ' so "3" reads index 2, and "0" gives -1, which marks the field as unmapped.
            Dim CustomerIDCol As Integer = Convert.ToInt32(SetInfo.CustomerID) - 1
            Dim CustomerNameCol As Integer = Convert.ToInt32(SetInfo.CustomerName) - 1
            Dim TEL1Col As Integer = Convert.ToInt32(SetInfo.TEL1) - 1
            Dim TEL2Col As Integer = Convert.ToInt32(SetInfo.TEL2) - 1
            Dim MobileCol As Integer = Convert.ToInt32(SetInfo.Mobile) - 1
            Dim EmailCol As Integer = Convert.ToInt32(SetInfo.Email) - 1
            Dim Address1Col As Integer = Convert.ToInt32(SetInfo.Address1) - 1
            Dim Address2Col As Integer = Convert.ToInt32(SetInfo.Address2) - 1

            ' Excel exposes a worksheet as a table named with a trailing "$"; any "]" is stripped
            ' so it cannot end the bracketed name early, so "Sheet1" becomes "SELECT * FROM
            ' [Sheet1$]".
            Dim strExcel As String = "SELECT * FROM [" & sheetname.Replace("]", "") & "$]"

            Dim myCommand As OleDbDataAdapter = New OleDbDataAdapter(strExcel, conn)
            Dim myDataSet As DataSet = New DataSet()
            ' Fill opens and closes the connection itself, so conn is never opened explicitly.
            myCommand.Fill(myDataSet, "Source")
            Dim DataSource As DataTable = myDataSet.Tables(0)

            Dim TargetTable As DataTable = New DataTable()
            With TargetTable
                .Columns.Add("CustomerID", GetType(String))
                .Columns.Add("CustomerName", GetType(String))
                .Columns.Add("TEL1", GetType(String))
                .Columns.Add("TEL2", GetType(String))
                .Columns.Add("Mobile", GetType(String))
                .Columns.Add("Email", GetType(String))
                .Columns.Add("Address1", GetType(String))
                .Columns.Add("Address2", GetType(String))
                For i As Integer = 0 To DataSource.Rows.Count - 1
                    Dim row(7) As Object
                    ' Unmapped fields (index below zero) get an empty string instead of a cell
                    ' value; each field below follows the same rule.
                    row(0) = If(CustomerIDCol >= 0, DataSource.Rows(i)(CustomerIDCol), "")
                    row(1) = If(CustomerNameCol >= 0, DataSource.Rows(i)(CustomerNameCol), "")
                    If TEL1Col >= 0 Then
                        row(2) = DataSource.Rows(i)(TEL1Col)
                    Else
                        row(2) = ""
                    End If
                    If TEL2Col >= 0 Then
                        row(3) = DataSource.Rows(i)(TEL2Col)
                    Else
                        row(3) = ""
                    End If
                    If MobileCol >= 0 Then
                        row(4) = DataSource.Rows(i)(MobileCol)
                    Else
                        row(4) = ""
                    End If
                    If EmailCol >= 0 Then
                        row(5) = DataSource.Rows(i)(EmailCol)
                    Else
                        row(5) = ""
                    End If
                    If Address1Col >= 0 Then
                        row(6) = DataSource.Rows(i)(Address1Col)
                    Else
                        row(6) = ""
                    End If
                    If Address2Col >= 0 Then
                        row(7) = DataSource.Rows(i)(Address2Col)
                    Else
                        row(7) = ""
                    End If
                    .Rows.Add(row)
                Next
            End With

            Dim helper As SQLHelper = New SQLHelper
            Dim rtn As Integer = helper.TranserData(TargetTable, ProgressBar1, lbProcess)

            ' A negative count from the helper ends the import without any completion message.
            If rtn < 0 Then Exit Sub
            Me.lbMessage.Text = "共計完成匯入客戶資料 :  " & rtn.ToString & " 筆資料"
            Me.lbMessage.Visible = True
            MessageBox.Show("客戶資料匯入完成", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub

        Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
            ' Stopping first makes the tick run only once, so the import is not started again
            ' while it is still running.
            Timer1.Stop()
            Call TranserData()
        End Sub
    End Class
End Namespace
