' Runs a one-shot import of customer rows from a SQL Server table as the wizard's last step. On
' load, the form disables going back or stopping and starts a timer, and the first tick runs the
' transfer. The transfer builds a SELECT from the column mapping held in SetInfo and loads the
' rows into a DataTable. SQLHelper then imports them while updating the progress bar and label,
' and a positive result is reported with a row count.
Namespace ImportEmail
Public Class frmSQLServer3
    Inherits frmBase

    ''' <summary>
    ''' This only closes the dialog with OK, because the import itself is started by the timer.
    ''' </summary>
    Private Sub frmSQLServer3_ClickNextButton(ByVal sender As Object) Handles MyBase.ClickNextButton
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub frmSQLServer3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        butNext.Text = "完成"
        butPrior.Enabled = False
        butStop.Enabled = False

        ' Starting the timer instead of calling the transfer lets Load return, so the form is
        ' drawn before the blocking import begins.
        Me.Timer1.Start()
    End Sub


    Private Sub TranserData()
        Dim Result As Integer, QuerySQL As String
        Dim Address1 As String, Address2 As String, CustomerID As String, CustomerName As String
        Dim TEL1 As String, TEL2 As String, Mobile As String, Email As String
        Dim conn As New System.Data.SqlClient.SqlConnection(SetInfo.List.Item("ConnectionString").ToString)
        Dim Tablename As String = SetInfo.List.Item("Table").ToString

        CustomerID = SetInfo.CustomerID
        CustomerName = SetInfo.CustomerName
        TEL1 = SetInfo.TEL1
        TEL2 = SetInfo.TEL2
        Mobile = SetInfo.Mobile
        Email = SetInfo.Email
        Address1 = SetInfo.Address1
        Address2 = SetInfo.Address2


        ' An unmapped optional column becomes the literal '' so the SELECT still yields an
        ' empty-string column. CustomerName and Email get no such default, so they must be mapped.
        ' Column names are bracketed, so names with spaces or reserved words still select.
        TEL1 = IIf(TEL1 = "", "''", "[" & TEL1 & "]")
        TEL2 = IIf(TEL2 = "", "''", "[" & TEL2 & "]")
        Mobile = IIf(Mobile = "", "''", "[" & Mobile & "]")
        Address1 = IIf(Address1 = "", "''", "[" & Address1 & "]")
        Address2 = IIf(Address2 = "", "''", "[" & Address2 & "]")

        Dim SqlString As New System.Text.StringBuilder()
        ' The aliases give the DataTable fixed column names whatever the source names are; for
        ' example, a TEL1 mapping of Phone yields "[Phone] AS [TEL1]", while an empty mapping
        ' yields "'' AS [TEL1]".
        SqlString.Append("SELECT [" & CustomerID & "] AS [CustomerID] , ")
        SqlString.Append("[" & CustomerName & "] AS [CustomerName], ")
        SqlString.Append(TEL1 & " AS [TEL1], ")
        SqlString.Append(TEL2 & " AS [TEL2], ")
        SqlString.Append(Mobile & " AS [Mobile], ")
        SqlString.Append("[" & Email & "] AS [Email], ")
        SqlString.Append(Address1 & " AS [Address1], ")
        SqlString.Append(Address2 & " AS [Address2]  ")
        ' Table is stored as [schema].[name].
        SqlString.Append("FROM " & Tablename & " ")
        QuerySQL = SqlString.ToString

        Dim Adp As New System.Data.SqlClient.SqlDataAdapter(QuerySQL, conn)
        Dim ds As New DataSet
        ' Fill opens the closed connection itself and closes it again afterwards.
        Adp.Fill(ds, "Source")
        Dim Dt As DataTable = ds.Tables(0)

        Dim Sql As New SQLHelper()
        With Sql
            Result = .TranserData(Dt, Me.ProgressBar1, Me.lbProcess)
        End With

        ' A negative result from SQLHelper means the import failed, so no count or message is
        ' shown.
        If Result < 0 Then Exit Sub

        lbMessage.Text = "共計完成匯入客戶資料 :  " & Result.ToString & " 筆資料"
        lbMessage.Visible = True

        MessageBox.Show("客戶資料匯入完成", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopping first makes the import run once instead of again on every later tick.
        Timer1.Stop()
        TranserData()
    End Sub
End Class
End Namespace
