Imports System.Windows.Forms
Namespace ImportEmail
Public Class Helper
    Private _GroupID As String
    Public WriteOnly Property GroupID() As String
        Set(ByVal Value As String)
            _GroupID = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs the wizard. Returns True only when the last page closes with OK.
    ''' </summary>
    Public Function Start() As Boolean
        Dim asm As System.Reflection.Assembly = _
        System.Reflection.Assembly.GetAssembly(Me.GetType())
        Dim info As New SettingInfo
        info.GroupID = _GroupID
        Dim dr As DialogResult
        Dim Form As frmBase = New frmChooseSource
        Form.SetInfo = info
        dr = ShowPage(Form)
        While dr = DialogResult.Yes
            ' Reset first, so a missing next page or a failed creation ends the loop as Cancel.
            dr = DialogResult.Cancel
            Dim t As Type = Form.ActionForm
            If t Is Nothing Then
                Exit While
            End If
            Try
                ' The next page is created by full name from this assembly, so it must live here
                ' and derive from frmBase.
                Form = DirectCast(asm.CreateInstance(t.FullName), frmBase)
                Form.SetInfo = info
                dr = ShowPage(Form)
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

    ''' <summary>
    ''' Shows a page until one of its buttons leaves a result. The page is not shown modally:
    ''' Mono closes a modal form as soon as a button sets its DialogResult, before the page's
    ''' handler can set None to stay on it.
    ''' </summary>
    Private Function ShowPage(ByVal page As frmBase) As DialogResult
        page.Show()
        Do While page.DialogResult = DialogResult.None AndAlso page.Visible
            Application.DoEvents()
            System.Threading.Thread.Sleep(20)
        Loop
        If page.DialogResult = DialogResult.None Then Return DialogResult.Cancel
        page.Close()
        Return page.DialogResult
    End Function

End Class
End Namespace
