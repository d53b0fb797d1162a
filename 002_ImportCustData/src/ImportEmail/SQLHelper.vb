' Holds SQL Server connection settings and can read them from, or build them into, a connection
' string. It can also test a connection and write a DataTable's rows through stored procedures
' while updating a progress bar and a percentage label. Parse fills the fields that
' GetConnectionString and TestConnection read. The two TranserData overloads connect with the
' "ConnectSQLString" app setting and do not use those fields. Failures are shown in message boxes,
' and the import methods also report them by returning -1.
Imports System
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Windows.Forms

Namespace ImportEmail
Public Class SQLHelper
    ''' <summary>
    ''' A value of 1 selects integrated Windows authentication in GetConnectionString; any other
    ''' value, including the default 0, sends uid and pwd.
    ''' </summary>
    Private _authMode As Integer
    Private _server As String
    Private _database As String
    Private _loginUser As String
    Private _password As String


    Public Sub New()


    End Sub

    Public Property AuthMode() As Integer
        Get
            Return _authMode
        End Get
        Set(ByVal Value As Integer)
            _authMode = Value
        End Set
    End Property

    Public Property Server() As String
        Get
            Return _server
        End Get
        Set(ByVal Value As String)
            _server = Value
        End Set
    End Property

    Public Property DataBase() As String
        Get
            Return _database
        End Get
        Set(ByVal Value As String)
            _database = Value
        End Set
    End Property

    Public Property LoginUser() As String
        Get
            Return _loginUser
        End Get
        Set(ByVal Value As String)
            _loginUser = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(ByVal Value As String)
            _password = Value
        End Set
    End Property

    ''' <summary>
    ''' Splits on ";" and, for each part, takes the text before the first "=" as the key with
    ''' leading spaces trimmed; the value after it is kept untrimmed. Trailing spaces in a key stop
    ''' it matching, unknown keys are ignored, and fields whose keys are absent keep earlier values.
    ''' "integrated security" sets mode 1 whatever its value, and Parse never sets the mode back to
    ''' 0.
    ''' </summary>
    Public Sub Parse(ByVal connectionString As String)
        Dim pairs As String() = connectionString.Split(New Char() {";"c})
        Dim index As Integer
        For Each pair As String In pairs
            index = pair.IndexOf("=")
            ' A part with no "=", such as the empty one after a closing ";", names nothing.
            If index < 0 Then Continue For
            Dim key As String = pair.Substring(0, index).TrimStart()
            Dim value As String = pair.Substring(index + 1)
            Select Case key
                Case "server"
                    _server = value
                Case "database"
                    _database = value
                Case "integrated security"
                    _authMode = 1
                Case "uid"
                    _loginUser = value
                Case "pwd"
                    _password = value
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Uses the dataBase argument, not the DataBase property. For example, AuthMode 0, Server "s",
    ''' LoginUser "u", Password "p" and argument "db" give "server=s; database=db; uid=u; pwd=p".
    ''' The space after each ";" becomes a leading space on the next key, which Parse trims, so the
    ''' result parses back to the same server, database and mode.
    ''' </summary>
    Public Function GetConnectionString(ByVal dataBase As String) As String
        Dim dbConnString As String
        If AuthMode = 1 Then  '// WIN Auth
            dbConnString = "server=" & Server & "; " & _
            "database=" & dataBase & "; " & _
            "integrated security=SSPI; " & _
            "persist security info=False"
        Else
            dbConnString = "server=" & Server & "; " & _
            "database=" & dataBase & "; " & _
            "uid=" & LoginUser & "; " & _
            "pwd=" & Password
        End If
        Return dbConnString
    End Function

    ''' <summary>
    ''' Returns True only if Open succeeds; on failure it shows the error and returns False. Close
    ''' runs in Finally whether or not the connection opened.
    ''' </summary>
    Public Function TestConnection(ByVal DataBase As String) As Boolean
        Dim DBConnString As String = GetConnectionString(DataBase)
        Dim con As New SqlConnection(DBConnString)
        Dim bResult As Boolean = False
        Try
            con.Open()
            bResult = True
        Catch ex As Exception
            MessageBox.Show("測試連線失敗" + ControlChars.CrLf + ex.Message, "錯誤", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            con.Close()
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Adds each row to the group through sp_InsertEmailGroupMember, reading the "Email" and "User"
    ''' columns. All inserts share one transaction, so any exception rolls every insert back and
    ''' returns -1. An empty table commits nothing and returns 0.
    ''' </summary>
    Public Function TranserData(ByVal GroupID As String, ByVal sourceTable As DataTable, ByRef ProgressBar1 As ProgressBar, ByRef lbProcess As Label) As Integer
        ProgressBar1.Maximum = sourceTable.Rows.Count
        Dim IResult As Integer

        Dim SqlCon As New SqlConnection(System.Configuration.ConfigurationSettings.AppSettings("ConnectSQLString"))
        Dim com As New SqlCommand
        Dim trans As SqlTransaction
        com.Connection = SqlCon
        com.CommandText = "sp_InsertEmailGroupMember"
        com.CommandType = CommandType.StoredProcedure

        ' The parameters are created once and reused for every row: the group ID is set here, and
        ' only email and name change per row.
        com.Parameters.Add(New SqlParameter("@Group_ID", SqlDbType.NVarChar, 30))
        com.Parameters.Add(New SqlParameter("@User_Email", SqlDbType.NVarChar, 75))
        com.Parameters.Add(New SqlParameter("@User_Name", SqlDbType.NVarChar, 50))
        com.Parameters("@Group_ID").Value = GroupID

        Dim affected As Integer
        Dim bFailed As Boolean = False
        Dim Email, UserName As String
        Try
            SqlCon.Open()
            trans = SqlCon.BeginTransaction
            com.Transaction = trans
            For I As Integer = 0 To sourceTable.Rows.Count - 1
                ProgressBar1.Value = I + 1
                ' Floating division truncated by Int, so row 3 of 8 shows Int(3 / 8 * 100) = 37,
                ' and the last row always shows 100.
                lbProcess.Text = Int((I + 1) / ProgressBar1.Maximum * 100).ToString

                Email = sourceTable.Rows(I).Item("Email").ToString
                ' Requires an "@" after the first character, so "abc" and "@abc" are skipped and
                ' not counted, though the progress bar still advances for them.
                If Email.IndexOf("@") > 0 Then
                    UserName = sourceTable.Rows(I).Item("User").ToString
                    com.Parameters("@User_Email").Value = Email
                    com.Parameters("@User_Name").Value = UserName
                    affected = com.ExecuteNonQuery()
                    ' Only calls the procedure reports as affecting at least one row are counted.
                    If affected > 0 Then
                        IResult += 1
                    End If
                End If
            Next
            trans.Commit()
        Catch ex1 As Exception
            ' The transaction is still Nothing if Open or BeginTransaction threw, so there is
            ' nothing to roll back.
            If trans IsNot Nothing Then
                trans.Rollback()
            End If
            MessageBox.Show("匯入資料發生錯誤 !" & ControlChars.CrLf & ex1.Message, "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            bFailed = True
        Finally
            SqlCon.Close()
        End Try
        If bFailed Then
            Return -1
        Else
            Return IResult
        End If
    End Function

    ''' <summary>
    ''' Calls sp_ImportCustData once per row with no transaction, so rows written before a failure
    ''' stay written. Open sits outside the Try, so a connection failure reaches the caller as an
    ''' exception instead of returning -1.
    ''' </summary>
    Public Function TranserData(ByVal sourceTable As DataTable, ByRef ProgressBar1 As ProgressBar, ByRef lbProcess As Label) As Integer
        ProgressBar1.Maximum = sourceTable.Rows.Count
        Dim IResult As Integer

        Dim SqlCon As New SqlConnection(ConfigurationSettings.AppSettings("ConnectSQLString"))
        Dim com As New SqlCommand("sp_ImportCustData", SqlCon)
        com.CommandType = CommandType.StoredProcedure
        Dim affected As Integer
        Dim bFailed As Boolean = False
        SqlCon.Open()
        Try
            For I As Integer = 0 To sourceTable.Rows.Count - 1
                ProgressBar1.Value = I + 1
                lbProcess.Text = Int((I + 1) / ProgressBar1.Maximum * 100).ToString
                With com.Parameters
                    ' The collection is cleared and rebuilt for every row, so each call carries
                    ' exactly these eight parameters.
                    .Clear()

                    ' A missing column name throws here, outside the inner Try, which ends the
                    ' loop and returns -1.
                    .Add("@CustomerID", SqlDbType.VarChar, 16).Value = sourceTable.Rows(I).Item("CustomerID").ToString
                    .Add("@CustomerName", SqlDbType.VarChar, 20).Value = sourceTable.Rows(I).Item("CustomerName").ToString
                    .Add("@TEL1", SqlDbType.VarChar, 20).Value = sourceTable.Rows(I).Item("TEL1").ToString
                    .Add("@TEL2", SqlDbType.VarChar, 20).Value = sourceTable.Rows(I).Item("TEL2").ToString

                    .Add("@Mobile", SqlDbType.VarChar, 10).Value = sourceTable.Rows(I).Item("Mobile").ToString
                    .Add("@Email", SqlDbType.VarChar, 100).Value = sourceTable.Rows(I).Item("Email").ToString
                    .Add("@Address1", SqlDbType.VarChar, 100).Value = sourceTable.Rows(I).Item("Address1").ToString
                    .Add("@Address2", SqlDbType.VarChar, 100).Value = sourceTable.Rows(I).Item("Address2").ToString
                    ' An error from a single row's execution is swallowed: that row is not counted
                    ' and the loop goes on to the next one.
                    Try
                        affected = com.ExecuteNonQuery()
                        If affected > 0 Then
                            IResult += 1
                        End If
                    Catch ex1 As Exception

                    End Try
                End With
            Next
        Catch ex As Exception
            MessageBox.Show("匯入資料發生錯誤 !" & ControlChars.CrLf & ex.Message, "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            bFailed = True
        Finally
            SqlCon.Close()
        End Try
        If bFailed Then
            Return -1
        Else
            Return IResult
        End If
    End Function
End Class
End Namespace
