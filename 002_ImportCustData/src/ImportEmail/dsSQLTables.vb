Namespace ImportEmail
    ''' <summary>
    ''' The DataSet frmSQLServer2's designer places on the form; the table lists are filled into
    ''' DataSets of their own.
    ''' </summary>
    Public Class dsSQLTables
        Inherits DataSet
    End Class
End Namespace
