''' <summary>
''' Runs the application as a login loop. Each pass shows the login dialog and stops if no user ID
''' comes back. Otherwise it shows the main form modally. A Retry result returns to login, and any
''' other result ends the loop and the application.
''' </summary>
Public Class AppRun
    <STAThread()> _
    Shared Sub Main()
        Dim bLogin As Boolean = False 'Yes or No
        bLogin = True
        If bLogin = True Then
            Dim r As DialogResult = Windows.Forms.DialogResult.Retry
            Dim strUserID As String
            While r = Windows.Forms.DialogResult.Retry
                strUserID = LoginSystem()
                If strUserID Is Nothing Then
                    Exit While
                End If
                Dim f1Main As New frmMain
                r = f1Main.ShowDialog()
                f1Main.Close()
                f1Main.Dispose()
            End While
        End If
        Application.Exit()
    End Sub

    Private Shared Function LoginSystem() As String
        Dim frmLogin As New frmLogin
        Dim userId As String
        If frmLogin.ShowDialog = System.Windows.Forms.DialogResult.Yes Then
            userId = frmLogin.CurrUserID
        End If
        frmLogin.Close()
        frmLogin.Dispose()
        ' userId stays Nothing unless the dialog closes with Yes, which tells Main to stop
        ' looping.
        Return userId
    End Function
End Class
