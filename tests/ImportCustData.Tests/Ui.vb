Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Works the program's modal windows the way a user would while a test's call blocks on them: a
''' timer looks at the top window, answers message boxes and runs the test's steps on the pages.
''' </summary>
Public Class Ui
    ''' <summary>Type names of the windows shown, in order.</summary>
    Public Shared ReadOnly Shown As New List(Of String)
    ''' <summary>Texts of the message boxes answered, in order.</summary>
    Public Shared ReadOnly Messages As New List(Of String)
    ''' <summary>Answers for Yes/No message boxes; Yes once they run out.</summary>
    Public Shared ReadOnly Answers As New Queue(Of DialogResult)

    ''' <summary>
    ''' Runs blocking while the steps act, each on the top window until it returns True; a step
    ''' after one that acted waits for a new window or a message box.
    ''' </summary>
    Public Shared Function Drive(Of T)(ByVal blocking As Func(Of T), ByVal ParamArray steps() As Func(Of Form, Boolean)) As T
        Shown.Clear()
        Messages.Clear()
        Dim queue As New Queue(Of Func(Of Form, Boolean))(steps)
        Dim acted As Form = Nothing
        Dim seen As New List(Of Form)
        Dim deadline As Date = Now.AddSeconds(60)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim top As Form = Nothing
                For Each f As Form In Application.OpenForms
                    If f.Visible Then top = f
                Next
                If top Is Nothing Then Return
                If top.GetType().Name = "MessageBoxForm" Then
                    Messages.Add(CStr(Field(top, "msgbox_text")))
                    Dim yesNo As Boolean = CType(Field(top, "msgbox_buttons"), MessageBoxButtons) = MessageBoxButtons.YesNo
                    top.DialogResult = If(Not yesNo, DialogResult.OK, If(Answers.Count > 0, Answers.Dequeue(), DialogResult.Yes))
                    acted = Nothing
                ElseIf Now > deadline Then
                    top.DialogResult = DialogResult.Abort
                Else
                    If Not seen.Contains(top) Then
                        seen.Add(top)
                        Shown.Add(top.GetType().Name)
                    End If
                    If top IsNot acted AndAlso queue.Count > 0 AndAlso queue.Peek()(top) Then
                        queue.Dequeue()
                        acted = top
                    End If
                End If
            End Sub
        timer.Start()
        Try
            Return blocking()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
    End Function

    Public Shared Sub Drive(ByVal blocking As Action)
        Drive(Function()
                  blocking()
                  Return True
              End Function)
    End Sub

    Public Shared Function Ctl(ByVal f As Control, ByVal name As String) As Object
        Return f.Controls.Find(name, True)(0)
    End Function

    Public Shared Sub Click(ByVal f As Control, ByVal name As String)
        CType(Ctl(f, name), Button).PerformClick()
    End Sub

    Public Shared Function Field(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(o)
    End Function

    ''' <summary>A step that acts on the top window once it is of the given type and ready.</summary>
    Public Shared Function Page(Of TForm As Form)(ByVal act As Action(Of TForm), Optional ByVal ready As Func(Of TForm, Boolean) = Nothing) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If TypeOf f IsNot TForm OrElse (ready IsNot Nothing AndAlso Not ready(CType(f, TForm))) Then Return False
                   ' Posted, so that a message box the step opens finds the timer free to answer it.
                   f.BeginInvoke(act, f)
                   Return True
               End Function
    End Function
End Class
