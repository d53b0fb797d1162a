''' <summary>
''' A Windows Forms form that sets up its designer-built controls when constructed.
''' </summary>
Public Class Form3
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    Public Sub New()
        ' The base Form is constructed first so InitializeComponent can configure this form.
        MyBase.New()

        '此為 Windows Form 設計工具所需的呼叫。
        InitializeComponent()

    End Sub

#End Region


#Region "Form3 Methods "

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

#End Region

End Class
