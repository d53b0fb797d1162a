Imports System.Data.Common
Imports System.Data.OleDb

Namespace Global.ImportBase.Components.Data
    ''' <summary>
    ''' Builds, reads back and tests the Jet OLE DB connection string of an Excel 97-2003 workbook.
    ''' </summary>
    Public Class ExcelHelper
        Public Property FileName() As String
        Public Property SheetName() As String

        Public Function GetConnectionString() As String
            Dim builder As New DbConnectionStringBuilder
            builder("Provider") = "Microsoft.Jet.OLEDB.4.0"
            builder("Data Source") = FileName
            builder("Extended Properties") = "Excel 8.0"
            Return builder.ConnectionString
        End Function

        ''' <summary>
        ''' Takes the workbook's file name back from a connection string made by
        ''' GetConnectionString.
        ''' </summary>
        Public Sub Parse(ByVal connectionString As String)
            Dim builder As New DbConnectionStringBuilder
            builder.ConnectionString = connectionString
            FileName = CStr(builder("Data Source"))
        End Sub

        ''' <summary>
        ''' On failure it shows the error and returns False rather than throwing.
        ''' </summary>
        Public Function TestConnection() As Boolean
            Dim con As OleDbConnection = Nothing
            Try
                con = New OleDbConnection(GetConnectionString)
                con.Open()
                Return True
            Catch ex As Exception
                MessageBox.Show("測試連線失敗" + ControlChars.CrLf + ex.Message, "錯誤", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Finally
                If con IsNot Nothing Then con.Close()
            End Try
        End Function
    End Class
End Namespace
