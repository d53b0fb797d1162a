' The last page of the import wizard, which runs the import itself. On load it relabels Next,
' turns off Prior and Stop, and starts Timer1. The timer's first tick runs TranserData, which
' reads the source connection, table and column mapping from SetInfo. It selects those columns
' under fixed aliases through OleDb and passes the rows to SQLHelper.TranserData with the progress
' controls, then shows the returned count.
Imports System.Data.SqlClient
Imports QBCustData.QBDAL
Imports System.Text


Namespace ImportEmail
Partial Public Class frmAccess3

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' This runs inside frmBase's butNext_Click, so the OK is only recorded there and becomes the
    ''' form's result once this handler returns.
    ''' </summary>
    Private Sub frmAccess3_ClickNextButton(ByVal sender As Object) Handles Me.ClickNextButton
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub frmAccess3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.butNext.Text = "完成"
        Me.butPrior.Enabled = False
        Me.butStop.Enabled = False
        Me.Timer1.Start()

    End Sub

    ''' <summary>
    ''' Needs SetInfo with "ConnectionString" and "Table" entries. Each field setting is a column
    ''' name, bracketed in the SELECT like the table.
    ''' </summary>
    Private Sub TranserData()

        Dim sConnectionString As String = ""
        Dim old_CstID As String = ""
        Dim old_CstName As String = ""
        Dim old_TEL1 As String = ""
        Dim old_TEL2 As String = ""
        Dim old_Mobile As String = ""
        Dim old_Email As String = ""
        Dim old_Address1 As String = ""
        Dim old_Address2 As String = ""
        Dim new_TEL1 As String = ""
        Dim new_TEL2 As String = ""
        Dim new_Mobile As String = ""
        Dim new_Address1 As String = ""
        Dim new_Address2 As String = ""
        Dim sTable As String = ""

        sConnectionString = Me.SetInfo.List("ConnectionString").ToString
        Dim objConnection As New OleDb.OleDbConnection(sConnectionString)

        sTable = Me.SetInfo.List("Table").ToString

        old_CstID = Me.SetInfo.CustomerID
        old_CstName = Me.SetInfo.CustomerName
        old_TEL1 = Me.SetInfo.TEL1
        old_TEL2 = Me.SetInfo.TEL2
        old_Mobile = Me.SetInfo.Mobile
        old_Email = Me.SetInfo.Email
        old_Address1 = Me.SetInfo.Address1
        old_Address2 = Me.SetInfo.Address2

        ' Optional columns with no mapping become the empty literal '' so every alias still
        ' exists; for example TEL2 "" gives "'' AS [TEL2]" and "Phone" gives "[Phone] AS [TEL2]".
        new_TEL1 = IIf(old_TEL1 = "", "''", "[" & old_TEL1 & "]")
        new_TEL2 = IIf(old_TEL2 = "", "''", "[" & old_TEL2 & "]")
        new_Mobile = IIf(old_Mobile = "", "''", "[" & old_Mobile & "]")
        new_Address1 = IIf(old_Address1 = "", "''", "[" & old_Address1 & "]")
        new_Address2 = IIf(old_Address2 = "", "''", "[" & old_Address2 & "]")

        Dim str As New StringBuilder

        str.Append("SELECT [" & old_CstID & "] AS [CustomerID] , ")
        str.Append("[" & old_CstName & "] AS [CustomerName], ")
        str.Append(new_TEL1 & " AS [TEL1], ")
        str.Append(new_TEL2 & " AS [TEL2], ")
        str.Append(new_Mobile & " AS [Mobile], ")
        str.Append("[" & old_Email & "] AS [Email], ")
        str.Append(new_Address1 & " AS [Address1], ")
        str.Append(new_Address2 & " AS [Address2]  ")
        ' Brackets are stripped before wrapping, so "[Cust]" and "Cust" both become [Cust].
        str.Append("FROM [" & sTable.Replace("[", "").Replace("]", "") & "] ")

        Dim strCom As String = str.ToString()
        Dim dataAdapt As New OleDb.OleDbDataAdapter(strCom, objConnection)
        Dim dataSet As DataSet = New DataSet()

        ' Fill opens the closed connection itself and closes it again afterwards.
        dataAdapt.Fill(dataSet, "Source")

        Dim targetDataTable As DataTable = dataSet.Tables(0)
        Dim dbHelper As New SQLHelper

        Dim rValue As Integer = dbHelper.TranserData(targetDataTable, Me.ProgressBar1, Me.lbProcess)

        ' A negative return ends the import here, with no count label and no message.
        If rValue < 0 Then
            Exit Sub
        End If

        Me.lbMessage.Text = "共計完成匯入客戶資料 :  " & rValue.ToString & " 筆資料"
        Me.lbMessage.Visible = True

        MessageBox.Show("客戶資料匯入完成", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped first so the import runs only once, after the form has been shown.
        Me.Timer1.Stop()
        Me.TranserData()

    End Sub
End Class
End Namespace
