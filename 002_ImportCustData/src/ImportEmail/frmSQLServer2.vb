' Drives one step of a wizard that picks a SQL Server table and maps customer fields to its
' columns. On load it reads the connection string from SetInfo and lists the database's user
' tables. Picking a table reloads eight combo boxes with that table's column names. Next copies
' the chosen column names and the schema-qualified table name into SetInfo, then sets ActionForm
' to frmSQLServer3. Load must run before either retrieval method, because both build their
' connections from the stored string.
Imports System.Data.SqlClient
Imports ImportBase

Namespace ImportEmail

    Public Class frmSQLServer2
        ''' <summary>
        ''' Set only in Load from SetInfo.List("ConnectionString"); RetrieveTableList and
        ''' RetrieveColumnList both depend on it.
        ''' </summary>
        Private connectionString As String

        Public Sub New()
            MyBase.New()

            '此為 Windows Form 設計工具所需的呼叫。
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' Points ActionForm back at frmSQLServer1 without writing any of this step's selections
        ''' into SetInfo.
        ''' </summary>
        Private Sub frmSQLServer2_ClickPriorButton(ByVal sender As Object) Handles MyBase.ClickPriorButton
            ActionForm = GetType(frmSQLServer1)
        End Sub

        ''' <summary>
        ''' Each combo row comes from the syscolumns query, whose only column is name, so dr(0) is a
        ''' column name, not customer data; a combo with no selected item leaves dr as Nothing and
        ''' dr(0) throws.
        ''' </summary>
        Private Sub frmSQLServer2_ClickNextButton(ByVal sender As Object) Handles MyBase.ClickNextButton
            Dim dr As DataRowView
            '將選擇的欄位資料記入 SetInfo
            dr = cboCustomerID.SelectedItem
            SetInfo.CustomerID = dr(0).ToString
            dr = cboCustomerName.SelectedItem
            SetInfo.CustomerName = dr(0).ToString


            dr = cboTEL1.SelectedItem
            SetInfo.TEL1 = dr(0).ToString

            dr = cboTEL2.SelectedItem
            SetInfo.TEL2 = dr(0).ToString

            dr = cboMobile.SelectedItem
            SetInfo.Mobile = dr(0).ToString

            dr = cboEmail.SelectedItem
            SetInfo.Email = dr(0).ToString

            dr = cboAddress1.SelectedItem
            SetInfo.Address1 = dr(0).ToString

            dr = cboAddress2.SelectedItem
            SetInfo.Address2 = dr(0).ToString

            dr = cbxTable.SelectedItem
            ' Columns 1 and 2 are the table name and its schema (the query selects id, name, owner);
            ' the bracketed, schema-qualified name is stored, not the id.
            Dim strTable As String = "[" & dr(2).ToString & "].[" & dr(1).ToString & "]"

            ' Choosing owner dbo and table Customer gives "[dbo].[Customer]"; updating an existing
            ' key means pressing Next again after going back replaces the earlier table instead of
            ' adding a second entry.
            If SetInfo.List.Contains("Table") Then
                SetInfo.List("Table") = strTable
            Else
                SetInfo.List.Add("Table", strTable)
            End If

            ActionForm = GetType(frmSQLServer3)
        End Sub

        Private Sub frmSQLServer2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            PictureBox1.Visible = False
            Me.Size = New Size(624, 280)
            connectionString = SetInfo.List("ConnectionString").ToString
            ' Binding cbxTable can raise its SelectedIndexChanged event, which loads the column
            ' lists for the first table.
            RetrieveTableList()
        End Sub


        ''' <summary>
        ''' The query returns user tables (xtype 'U') sorted by name, with id, name and owner at
        ''' positions 0, 1 and 2; the Next and SelectedIndexChanged handlers read these by position,
        ''' so the select order must stay.
        ''' </summary>
        Private Sub RetrieveTableList()
            ' create a new connection
            Dim conn As New SqlConnection(connectionString)

            ' define a SQL statment for the Select command
            Dim strSQL As String = "SELECT id, name, SCHEMA_NAME(uid) AS owner FROM sysobjects WHERE " & _
                                        "xtype='U' ORDER BY sysobjects.name"

            ' next, define a data adapter for the "sysobjects" table
            Dim daSysobjects As New SqlDataAdapter(strSQL, conn)

            ' fill the "dsSysObjects" dataset with data
            Dim dsSysObjects As New DataSet
            ' Fill opens the closed connection itself and closes it again afterwards.
            daSysobjects.Fill(dsSysObjects, "sysobjects")

            ' define two binding to combo boxes list name
            cbxTable.DataSource = dsSysObjects.Tables("sysobjects")
            cbxTable.DisplayMember = "name"
            ' The handler reads the id from the row's column 0 rather than through SelectedValue.
            cbxTable.ValueMember = "id"
        End Sub

        Private Sub RetrieveColumnList(ByVal TableID As String)
            Dim conn As New SqlConnection(connectionString)

            Dim strSQL As String = "SELECT syscolumns.name FROM syscolumns INNER JOIN " & _
                                    "sysobjects ON sysobjects.id=syscolumns.id AND  " & _
                                    "sysobjects.xtype='U' AND sysobjects.id=@TableID " & _
                                    "ORDER BY syscolumns.name "

            ' next, define a data adapter for the "syscolumns" table
            Dim daSysColumns As New SqlDataAdapter(strSQL, conn)
            daSysColumns.SelectCommand.Parameters.AddWithValue("@TableID", TableID)

            ' fill the "dsSysColumns1" dataset with data...
            Dim dsSysColumns1 As New DataSet
            ' Each combo gets its own DataSet because combos bound to one shared table share a
            ' single current position and would all change their selection together.
            Dim dsSysColumns2 As New DataSet
            Dim dsSysColumns3 As New DataSet
            Dim dsSysColumns4 As New DataSet
            Dim dsSysColumns5 As New DataSet
            Dim dsSysColumns6 As New DataSet
            Dim dsSysColumns7 As New DataSet
            Dim dsSysColumns8 As New DataSet

            ' Every Fill reruns the query, so each table change costs eight round trips to the
            ' server.
            daSysColumns.Fill(dsSysColumns1, "syscolumns")
            daSysColumns.Fill(dsSysColumns2, "syscolumns")
            daSysColumns.Fill(dsSysColumns3, "syscolumns")
            daSysColumns.Fill(dsSysColumns4, "syscolumns")
            daSysColumns.Fill(dsSysColumns5, "syscolumns")
            daSysColumns.Fill(dsSysColumns6, "syscolumns")
            daSysColumns.Fill(dsSysColumns7, "syscolumns")
            daSysColumns.Fill(dsSysColumns8, "syscolumns")

            ' define two binding to combo boxes list name
            'with out empty one
            cboCustomerID.DataSource = dsSysColumns1.Tables("syscolumns")
            cboCustomerID.DisplayMember = "name"
            cboCustomerID.ValueMember = "name"


            cboCustomerName.DataSource = dsSysColumns2.Tables("syscolumns")
            cboCustomerName.DisplayMember = "name"
            cboCustomerName.ValueMember = "name"

            cboTEL1.DataSource = dsSysColumns3.Tables("syscolumns")
            cboTEL1.DisplayMember = "name"
            cboTEL1.ValueMember = "name"

            cboTEL2.DataSource = dsSysColumns4.Tables("syscolumns")
            cboTEL2.DisplayMember = "name"
            cboTEL2.ValueMember = "name"

            cboMobile.DataSource = dsSysColumns5.Tables("syscolumns")
            cboMobile.DisplayMember = "name"
            cboMobile.ValueMember = "name"

            cboEmail.DataSource = dsSysColumns6.Tables("syscolumns")
            cboEmail.DisplayMember = "name"
            cboEmail.ValueMember = "name"

            cboAddress1.DataSource = dsSysColumns7.Tables("syscolumns")
            cboAddress1.DisplayMember = "name"
            cboAddress1.ValueMember = "name"

            cboAddress2.DataSource = dsSysColumns8.Tables("syscolumns")
            cboAddress2.DisplayMember = "name"
            cboAddress2.ValueMember = "name"

            ' GroupBox1 is enabled only after all eight lists are bound.
            GroupBox1.Enabled = True
        End Sub

        Private Sub cbxTable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxTable.SelectedIndexChanged
            ' retrieve the ID for the selected table
            Dim strTableID As String
            Dim drvTables As DataRowView

            drvTables = cbxTable.SelectedItem
            ' Column 0 is the sysobjects id, used to filter syscolumns for the chosen table.
            strTableID = drvTables(0).ToString
            RetrieveColumnList(strTableID)
        End Sub

    End Class

End Namespace
