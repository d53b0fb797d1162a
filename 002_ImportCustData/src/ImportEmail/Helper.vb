' Runs the import wizard as a chain of pages. It first shows the source-choosing page. While a
' page closes with Yes, it creates the page type named in that page's ActionForm through this
' assembly and shows it with the same SettingInfo, so all pages share one settings object. It
' returns True only when the last page shown closes with OK.
Imports System.Windows.Forms
Namespace ImportEmail
Public Class Helper
    Private _GroupID As String
    Public WriteOnly Property GroupID() As String
        Set(ByVal Value As String)
            _GroupID = Value
        End Set
    End Property

    Public Function Start() As Boolean
        Dim asm As System.Reflection.Assembly = _
        System.Reflection.Assembly.GetAssembly(Me.GetType())
        Dim info As New SettingInfo
        info.GroupID = _GroupID
        Dim dr As DialogResult
        Dim Form As frmBase = New frmChooseSource
        Form.SetInfo = info
        dr = Form.ShowDialog
        ' A page is disposed once it closes; its ActionForm stays readable.
        Form.Dispose()
        While dr = DialogResult.Yes
            ' Resetting to Cancel means a missing next page or a failed creation leaves the loop
            ' with a non-OK result, so Start returns False.
            dr = DialogResult.Cancel
            Dim t As Type = Form.ActionForm
            If t Is Nothing Then
                Exit While
            End If
            Try
                Form = DirectCast(asm.CreateInstance(t.FullName), frmBase)
                Form.SetInfo = info
                dr = Form.ShowDialog
                Form.Dispose()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Exit While
            End Try
        End While
        Select Case dr
            Case Windows.Forms.DialogResult.OK
                Return True
        End Select

        Return False
    End Function

End Class
End Namespace
