' Last page of the text-file import. On load it leaves only the finish button active and starts
' Timer1, so the import runs after Load has returned. The first tick reads the delimited file,
' copies the chosen fields into a fixed eight-column customer table and sends it to
' SQLHelper.TranserData. Finishing closes the page with OK, which Helper.Start turns into True.
Imports System.Data
Imports QBIDDAL.Framework.WinUI
Imports System.Windows.Forms
Namespace ImportEmail
Public Class frmText3
    Private Sub frmText3_ClickNextButton(ByVal sender As Object) Handles MyBase.ClickNextButton
        ' Setting DialogResult on the modal page closes it; OK ends Helper.Start's loop with a
        ' True result.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmText3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        butNext.Text = "完成"
        butPrior.Enabled = False
        butStop.Enabled = False
        Timer1.Start()
    End Sub

    Private Sub TranserData()
        Dim FilePath As String = SetInfo.List("FilePath").ToString
        ' The value stored under "QuoteText" is cast to Char and used as TextHelper's field
        ' delimiter.
        Dim QT As Char = CType(SetInfo.List("QuoteText"), Char)

        Dim colCustomerID As Integer
        Dim colCustomerName As Integer
        Dim colTEL1 As Integer
        Dim colTEL2 As Integer
        Dim colMobile As Integer
        Dim colEmail As Integer
        Dim colAddress1 As Integer
        Dim colAddress2 As Integer

        ' Converts the 1-based column numbers to 0-based indexes: "1" becomes 0, while Nothing or
        ' "0" becomes -1, meaning "fill with an empty string". Text that is not a number throws a
        ' FormatException, which nothing here catches.
        colCustomerID = Convert.ToInt32(SetInfo.CustomerID) - 1
        colCustomerName = Convert.ToInt32(SetInfo.CustomerName) - 1
        colTEL1 = Convert.ToInt32(SetInfo.TEL1) - 1
        colTEL2 = Convert.ToInt32(SetInfo.TEL2) - 1
        colMobile = Convert.ToInt32(SetInfo.Mobile) - 1
        colEmail = Convert.ToInt32(SetInfo.Email) - 1
        colAddress1 = Convert.ToInt32(SetInfo.Address1) - 1
        colAddress2 = Convert.ToInt32(SetInfo.Address2) - 1

        Dim objText As New TextHelper
        objText.FileName = FilePath
        objText.Delimiter = QT
        ' The result is indexed as (field, line), as the copy loop shows, so 3 fields on 10 lines
        ' give lastField 2 and lastLine 9.
        Dim Result(,) As String = objText.Retrieve()
        Dim lastField As Integer = Result.GetUpperBound(0)
        Dim lastLine As Integer = Result.GetUpperBound(1)
        Dim dtFile As DataTable = New DataTable
        For R As Integer = 0 To lastField
            ' Columns are named by position ("0", "1", ...) so the mapped indexes can address them
            ' directly.
            dtFile.Columns.Add(R.ToString)
        Next

        Dim DR As DataRow
        For II As Integer = 0 To lastLine
            DR = dtFile.NewRow
            For RR As Integer = 0 To lastField
                DR(RR) = Result(RR, II)
            Next
            dtFile.Rows.Add(DR)
        Next

        Dim Tb As New DataTable
        Tb.Columns.Add("CustomerID", GetType(String))
        Tb.Columns.Add("CustomerName", GetType(String))
        Tb.Columns.Add("TEL1", GetType(String))
        Tb.Columns.Add("TEL2", GetType(String))
        Tb.Columns.Add("Mobile", GetType(String))
        Tb.Columns.Add("Email", GetType(String))
        Tb.Columns.Add("Address1", GetType(String))
        Tb.Columns.Add("Address2", GetType(String))
        ' An index past lastField makes Item throw, which ends the import before anything reaches
        ' the database.
        For R As Integer = 0 To dtFile.Rows.Count - 1
            Tb.Rows.Add(New Object() {If(colCustomerID >= 0, dtFile.Rows(R).Item(colCustomerID), ""), _
                                                        If(colCustomerName >= 0, dtFile.Rows(R).Item(colCustomerName), ""), _
                                                        If(colTEL1 >= 0, dtFile.Rows(R).Item(colTEL1), ""), _
                                                        If(colTEL2 >= 0, dtFile.Rows(R).Item(colTEL2), ""), _
                                                        If(colMobile >= 0, dtFile.Rows(R).Item(colMobile), ""), _
                                                        If(colEmail >= 0, dtFile.Rows(R).Item(colEmail), ""), _
                                                        If(colAddress1 >= 0, dtFile.Rows(R).Item(colAddress1), ""), _
                                                        If(colAddress2 >= 0, dtFile.Rows(R).Item(colAddress2), "")})
        Next
        Dim dbHelper As New SQLHelper
        Dim iCount As Integer = dbHelper.TranserData(Tb, ProgressBar1, lbProcess)
        ' A negative count means SQLHelper has already shown the error, so the result label and
        ' completion message are skipped.
        If iCount < 0 Then
            Exit Sub  '轉換資料時發生錯誤
        End If

        lbMessage.Text = "共計完成匯入客戶資料 :  " & iCount.ToString & " 筆資料"
        lbMessage.Visible = True
        System.Windows.Forms.MessageBox.Show("客戶資料匯入完成", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopping the timer before importing keeps the import to a single run; later ticks cannot
        ' start it again.
        Timer1.Stop()
        TranserData()
    End Sub
End Class
End Namespace
