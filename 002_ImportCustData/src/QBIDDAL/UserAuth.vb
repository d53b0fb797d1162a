Imports System.Configuration
Imports System.Data.SqlClient

Namespace Global.QBIDDAL
    ''' <summary>
    ''' Checks a login against the user table of the ConnectSQLString database.
    ''' </summary>
    Public Class UserAuth
        Public Function LoginValidated(ByVal userId As String, ByVal userPwd As String) As Boolean
            Dim con As New SqlConnection(ConfigurationManager.AppSettings("ConnectSQLString"))
            ' COUNT(*) gives the number of rows matching both the id and the password, and both
            ' values are passed as parameters rather than joined into the SQL text.
            Dim com As New SqlCommand("SELECT COUNT(*) FROM UserAccount WHERE UserID = @UserID AND Password = @Password", con)
            com.Parameters.Add("@UserID", SqlDbType.NVarChar, 20).Value = userId
            com.Parameters.Add("@Password", SqlDbType.NVarChar, 20).Value = userPwd
            Try
                con.Open()
                ' Any count above zero is accepted, so two rows with the same id and password
                ' still give True.
                Return CInt(com.ExecuteScalar()) > 0
            Catch ex As SqlException
                MessageBox.Show("連線資料庫失敗" + ControlChars.CrLf + ex.Message, "錯誤", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Finally
                con.Close()
            End Try
        End Function
    End Class
End Namespace
