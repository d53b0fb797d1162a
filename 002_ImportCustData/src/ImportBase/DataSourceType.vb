Namespace Global.ImportBase.Components.Config
    ''' <summary>
    ''' The data sources in the order frmChooseSource lists them; its ListBox index is cast to this.
    ''' </summary>
    Public Enum DataSourceType As Short
        SQLServer
        Access
        Excel
        Text
    End Enum
End Namespace
