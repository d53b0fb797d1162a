Namespace ImportEmail
Partial Public Class frmBase

    ''' <summary>
    ''' Raised only when SetInfo is set; derived wizard steps handle these events rather than the
    ''' buttons themselves.
    ''' </summary>
    Protected Event ClickPriorButton(ByVal sender As Object)
    Protected Event ClickStopButton(ByVal sender As Object)
    Protected Event ClickNextButton(ByVal sender As Object)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Mono closes a modal form as soon as a button's DialogResult is set, before butStop_Click
        ' can ask; the handler leaves Cancel by closing the form itself.
        Me.butStop.DialogResult = Windows.Forms.DialogResult.None
    End Sub

    ''' <summary>
    ''' Mono also closes a modal form as soon as its DialogResult is set, so while Prior or Next is
    ''' handled the result is only noted, and set once the step's handler has had its say.
    ''' </summary>
    Public Shadows Property DialogResult() As DialogResult
        Get
            Return If(_handling, _result, MyBase.DialogResult)
        End Get
        Set(ByVal Value As DialogResult)
            If _handling Then _result = Value Else MyBase.DialogResult = Value
        End Set
    End Property

    Private _handling As Boolean
    Private _result As DialogResult

    Private Sub EndHandling()
        _handling = False
        MyBase.DialogResult = _result
    End Sub

    Private Sub frmBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets the outer size, overriding the client size set in the designer.
        Me.Size = New Size(500, 320)
        Me.Text = "匯入精靈 " & Me.Text
    End Sub

    ''' <summary>
    ''' Returns False while no SetInfo is assigned, which suppresses every step event.
    ''' </summary>
    Private Function BeforeButtonClick() As Boolean
        If Me.SetInfo Is Nothing Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Yes is set before the event so a handler can replace it. Otherwise Prior and Next both leave
    ''' Yes.
    ''' </summary>
    Private Sub butPrior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butPrior.Click
        _handling = True
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        If Me.BeforeButtonClick Then
            RaiseEvent ClickPriorButton(sender)
        End If
        EndHandling()
    End Sub

    Private Sub butNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butNext.Click
        _handling = True
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        If Me.BeforeButtonClick Then
            RaiseEvent ClickNextButton(sender)
        End If
        EndHandling()
    End Sub

    ''' <summary>
    ''' The constructor clears butStop's DialogResult, so No keeps the page and Yes closes it with
    ''' Cancel through Me.Close.
    ''' </summary>
    Private Sub butStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butStop.Click
        ' Without SetInfo the form closes with no confirmation and no event.
        If Me.BeforeButtonClick Then
            If MessageBox.Show("您確定要取消執行匯入精靈 ?", "訊息", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            Else
                RaiseEvent ClickStopButton(sender)
            End If
        End If
        Me.Close()

    End Sub

    Protected Sub SetButtonEnabled(ByVal isPrior As Boolean, ByVal isOK As Boolean, ByVal isCancel As Boolean)
        Me.butPrior.Enabled = isPrior
        Me.butNext.Enabled = isOK
        Me.butStop.Enabled = isCancel
    End Sub

    Protected WriteOnly Property NextButtonText() As String
        Set(ByVal Value As String)
            Me.butNext.Text = Value
        End Set
    End Property

    Public Property ActionForm() As Type
        Get
            Return Me._ActionForm
        End Get
        Set(ByVal Value As Type)
            Me._ActionForm = Value
        End Set
    End Property

    Public Property SetInfo() As SettingInfo
        Get
            Return Me._SetInfo
        End Get
        Set(ByVal Value As SettingInfo)
            Me._SetInfo = Value
        End Set
    End Property


    Private _ActionForm As Type
    Private _SetInfo As SettingInfo
End Class
End Namespace
