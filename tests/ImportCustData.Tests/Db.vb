Imports System.Configuration
Imports System.Data.SqlClient

''' <summary>Reads the program's database (ConnectSQLString) to check what a job wrote.</summary>
Public Class Db
    Public Shared Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using con As New SqlConnection(ConfigurationManager.AppSettings("ConnectSQLString"))
            Dim com As New SqlCommand(sql, con)
            For i As Integer = 0 To values.Length - 1
                com.Parameters.AddWithValue("@p" & i, values(i))
            Next
            con.Open()
            Return com.ExecuteScalar()
        End Using
    End Function

    ''' <summary>A text file in the temporary folder, written as UTF-8 like Encoding.Default reads it here.</summary>
    Public Shared Function TextFile(ByVal ParamArray lines() As String) As String
        Dim path As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(path, lines, New Text.UTF8Encoding(False))
        Return path
    End Function
End Class
