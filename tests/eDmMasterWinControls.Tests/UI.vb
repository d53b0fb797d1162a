Imports System.IO
Imports System.Reflection
Imports System.Resources

' Tests show forms and change the working folder, so they must not run side by side.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Namespace Global.eDmMaster
    ''' <summary>The host type ucBase notifies: a type named exactly eDmMaster.frmMain.</summary>
    Public Class frmMain
        Inherits frmMainBase
        Public CloseCalls As Integer
        Public Overrides Sub ChildControlClose()
            CloseCalls += 1
        End Sub
    End Class
End Namespace

''' <summary>The same host under another type name.</summary>
Public Class OtherHost
    Inherits Global.eDmMaster.frmMain
End Class

Friend Module UI
    Public ReadOnly Hover As New MouseEventArgs(MouseButtons.None, 0, 3, 3, 0)

    ''' <summary>Calls a control's protected On... method, as Windows Forms does for real input.</summary>
    Sub Raise(c As Control, method As String, e As EventArgs)
        c.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {e})
    End Sub

    ''' <summary>Shows the controls on a black form at the screen's top left and lets them paint.</summary>
    Function ShowOnForm(ParamArray cs As Control()) As Form
        Dim f As New Form With {.StartPosition = FormStartPosition.Manual, .Location = Point.Empty,
                                .BackColor = Color.Black, .ClientSize = New Size(300, 200)}
        f.Controls.AddRange(cs)
        f.Show()
        For i = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
        Return f
    End Function

    ''' <summary>What the screen shows of the control, for controls that draw with CreateGraphics.</summary>
    Function Snap(c As Control) As Bitmap
        Dim b As New Bitmap(c.Width, c.Height)
        Using g = Graphics.FromImage(b)
            g.CopyFromScreen(c.PointToScreen(Point.Empty), Point.Empty, c.Size)
        End Using
        Return b
    End Function

    Function Argb(b As Image, x As Integer, y As Integer) As Integer
        Return CType(b, Bitmap).GetPixel(x, y).ToArgb()
    End Function

    Function Solid(c As Color) As Bitmap
        Dim b As New Bitmap(20, 10)
        Using g = Graphics.FromImage(b)
            g.Clear(c)
        End Using
        Return b
    End Function

    ''' <summary>
    ''' Makes a folder holding Resources/HyperWebMenu.resources with the named images (name ending
    ''' in _Act: orange, else blue) and makes it the working folder until disposed.
    ''' </summary>
    Function MenuFolder(ParamArray names As String()) As IDisposable
        Dim dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(dir, "Resources"))
        If names.Length > 0 Then
            Using w As New ResourceWriter(Path.Combine(dir, "Resources", "HyperWebMenu.resources"))
                For Each n In names
                    w.AddResource(n, Solid(If(n.EndsWith("_Act"), Color.Orange, Color.Blue)))
                Next
            End Using
        End If
        Return New WorkingFolder(dir)
    End Function

    Private Class WorkingFolder
        Implements IDisposable
        Private ReadOnly old As String = Environment.CurrentDirectory
        Private ReadOnly dir As String
        Sub New(dir As String)
            Me.dir = dir
            Environment.CurrentDirectory = dir
        End Sub
        Sub Dispose() Implements IDisposable.Dispose
            Environment.CurrentDirectory = old
            Directory.Delete(dir, True)
        End Sub
    End Class
End Module
