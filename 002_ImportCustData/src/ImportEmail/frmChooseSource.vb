' First page of the import wizard: the user picks a data source from a list. Next records that
' choice in the shared SetInfo settings and sends the wizard to the first page for that source
' type.
Imports ImportBase.Components.Config
Namespace ImportEmail
Public Class frmChooseSource

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Prior is disabled because this is the starting page. Selecting index 0 means Next always has
    ''' a valid choice to cast.
    ''' </summary>
    Private Sub frmChooseSource_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.butPrior.Enabled = False
        Me.ListBox1.SelectedIndex = 0
    End Sub

    Private Sub frmChooseSource_ClickNextButton(ByVal sender As System.Object) Handles Me.ClickNextButton
        SetInfo.List.Clear()

        ' The list index is cast straight to DataSourceType, so the list items must stay in the
        ' same order as the enum values. SetInfo.List is cleared first so settings saved by
        ' another source's pages, such as an Excel ConnectionString, are not carried over.
        SetInfo.SelectDataSource = CType(Me.ListBox1.SelectedIndex, DataSourceType)
        Select Case CType(Me.ListBox1.SelectedIndex, DataSourceType)
            Case DataSourceType.SQLServer
                Me.ActionForm = GetType(frmSQLServer1)
            Case DataSourceType.Access
                Me.ActionForm = GetType(frmAccess1)
            Case DataSourceType.Excel
                Me.ActionForm = GetType(frmExcel1)
            Case DataSourceType.Text
                Me.ActionForm = GetType(frmText1)
        End Select
        SetInfo.SelectDataSource = CType(Me.ListBox1.SelectedIndex, DataSourceType)

    End Sub
End Class
End Namespace
