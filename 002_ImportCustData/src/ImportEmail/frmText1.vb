Namespace ImportEmail
Public Class frmText1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmText1_ClickPriorButton(ByVal sender As System.Object) Handles Me.ClickPriorButton
        Me.ActionForm = GetType(frmChooseSource)
    End Sub

    Private Sub frmText1_ClickNextButton(ByVal sender As System.Object) Handles Me.ClickNextButton
        If BeforeNextCheck() Then
            Dim delimiter As Char
            If rdoTab.Checked Then
                delimiter = ControlChars.Tab
            ElseIf rdoSemicolon.Checked Then
                delimiter = ";"c
            ElseIf rdoSpace.Checked Then
                delimiter = " "c
            ElseIf rdoOther.Checked Then
                delimiter = txtOther.Text.Chars(0)
            Else
                delimiter = ","c
            End If

            ' Update or add, so coming back to this step overwrites the earlier values. The
            ' delimiter is stored as a Char; frmText2 and frmText3 read it back as one.
            If SetInfo.List.Contains("FilePath") Then
                SetInfo.List("FilePath") = txtFileName.Text
            Else
                SetInfo.List.Add("FilePath", txtFileName.Text)
            End If

            If SetInfo.List.Contains("QuoteText") Then
                SetInfo.List("QuoteText") = delimiter
            Else
                SetInfo.List.Add("QuoteText", delimiter)
            End If

            Me.ActionForm = GetType(frmText2)
            Me.DialogResult = DialogResult.Yes
        Else
            ' None keeps the wizard on this step after a missing file or delimiter.
            Me.DialogResult = DialogResult.None
        End If
    End Sub

    Private Sub frmText1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Next always stores QuoteText together with FilePath, so both are read back here.
        If SetInfo.List.Contains("FilePath") Then
            Me.txtFileName.Text = SetInfo.List("FilePath").ToString

            Dim delimiter As Char = CChar(SetInfo.List("QuoteText"))
            Select Case delimiter
                Case ControlChars.Tab
                    Me.rdoTab.Checked = True
                Case ","c
                    Me.rdoComma.Checked = True
                Case ";"c
                    Me.rdoSemicolon.Checked = True
                Case " "c
                    Me.rdoSpace.Checked = True
                Case Else
                    Me.rdoOther.Checked = True
                    Me.txtOther.Text = delimiter.ToString
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Checks the file name, that the file exists, then the delimiter. Shows one message and
    ''' returns False at the first failure.
    ''' </summary>
    Private Function BeforeNextCheck() As Boolean
        If txtFileName.Text.Length = 0 Then
            MessageBox.Show("請輸入文字檔案名稱", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        If Not System.IO.File.Exists(txtFileName.Text) Then
            MessageBox.Show("檔案不存在", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        If rdoOther.Checked AndAlso txtOther.Text.Length = 0 Then
            MessageBox.Show("請輸入分隔符號", "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        Return True
    End Function

    Private Sub MyXPButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyXPButton1.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            txtFileName.Text = OpenFileDialog1.FileName
        End If
    End Sub
End Class
End Namespace
