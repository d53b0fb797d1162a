' Builds a vertical menu of picture buttons from a file-based resource set. On Load, MenuItemCount
' picture boxes are created, stacked and stored in Pics, and their normal and "_Act" images are
' cached in Imgs. Hovering swaps a button to its "_Act" image, and leaving restores the normal
' one. The item index is recovered from the button's name. A click is forwarded as MenuItemClick
' with the picture box as sender. MenuItemCount and MenuItemSpace must be set before Load, and the
' ToolTip members only reach real buttons after Load.
Imports System.Resources
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class ucMainMenu
    Inherits System.Windows.Forms.UserControl

    Public Event MenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Until Load resizes it, Pics holds one empty slot. Imgs uses row 0 for normal images and row
    ''' 1 for hover images; row 2 is never filled.
    ''' </summary>
    Dim Pics(0) As PictureBox
    Dim Imgs(2, 0) As System.Drawing.Image

#Region " Properties "

    Private _iMenuItemCount As Integer = 0

    <Description("取得或設定選單的數目"), Category("i-Freelancer")> _
    Public Property MenuItemCount() As Integer
        Get
            Return _iMenuItemCount
        End Get
        Set(ByVal Value As Integer)
            _iMenuItemCount = Value
        End Set
    End Property

    Private _iMenuItemSpace As Integer = 12

    <Description("取得或設定選單的間隙大小"), Category("i-Freelancer")> _
    Public Property MenuItemSpace() As Integer
        Get
            Return _iMenuItemSpace
        End Get
        Set(ByVal Value As Integer)
            _iMenuItemSpace = Value
        End Set
    End Property

    Private _strToolTip As String

    <System.ComponentModel.DescriptionAttribute("設定選單的提示說明"), System.ComponentModel.CategoryAttribute("i-Freelancer")> _
    Public WriteOnly Property ToolTip(ByVal Item As Integer) As String
        Set(ByVal Value As String)
            ' Item indexes Pics directly, so it must be from 0 to MenuItemCount-1 and the buttons
            ' must already exist.
            ToolTip1.SetToolTip(Pics(Item), Value)
        End Set
    End Property
    Public ReadOnly Property GetToolTip(ByVal Item As Integer) As String
        Get
            Return ToolTip1.GetToolTip(Pics(Item))
        End Get
    End Property

#End Region

    Private Sub ucMainMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Reads the "HyperWebMenu" resource set from the "Resources" directory, with images
            ' keyed Img1, Img2, … and Img1_Act, Img2_Act, ….
            Dim MenuImgs As ResourceManager = ResourceManager.CreateFileBasedResourceManager("HyperWebMenu", "Resources", Nothing)

            ' With a count of 0 both arrays become empty, and no buttons are made.
            ReDim Preserve Pics(_iMenuItemCount - 1)
            ReDim Preserve Imgs(2, _iMenuItemCount - 1)

            Dim pic1 As PictureBox
            For i As Integer = 0 To _iMenuItemCount - 1
                pic1 = New PictureBox()
                ' The name "pic_<n>" is the only link between a button and its Imgs column; the
                ' mouse handlers parse it back to an index.
                pic1.Image = MenuImgs.GetObject("Img" + (i + 1).ToString())
                pic1.Name = "pic_" + (i + 1).ToString()
                ' Each button is placed by its own image height. With a spacing of 12 and 40-pixel
                ' images, the buttons sit at y=12, 64, 116. Images of different heights would make
                ' the spacing uneven.
                pic1.Location = New Point(_iMenuItemSpace, _iMenuItemSpace + i * (_iMenuItemSpace + pic1.Image.Size.Height))
                pic1.Size = pic1.Image.Size
                pic1.Cursor = Cursors.Hand
                AddHandler pic1.MouseMove, AddressOf pic1_MouseMove
                AddHandler pic1.MouseLeave, AddressOf pic1_MouseLeave
                AddHandler pic1.Click, AddressOf pic1_Click
                Pics(i) = pic1
                Me.Controls.Add(pic1)
            Next

            For m As Integer = 0 To 1
                For n As Integer = 0 To _iMenuItemCount - 1
                    If m = 0 Then
                        Imgs(m, n) = MenuImgs.GetObject("Img" + (n + 1).ToString())
                    Else
                        Imgs(m, n) = MenuImgs.GetObject("Img" + (n + 1).ToString() + "_Act")
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub pic1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Mid from position 5 skips "pic_". For example, "pic_3" gives "3", which becomes index 2,
        ' and "pic_12" gives index 11.
        Dim index As Integer = Convert.ToInt16(Mid(CType(sender, PictureBox).Name, 5)) - 1
        ' Late-bound assignment to the sender's Image, showing the "_Act" picture while the mouse
        ' is over it.
        sender.image = Imgs(1, index)
    End Sub

    Private Sub pic1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim index As Integer = Convert.ToInt16(Mid(CType(sender, PictureBox).Name, 5)) - 1
        sender.image = Imgs(0, index)
    End Sub

    Private Sub pic1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The sender is the clicked PictureBox, so handlers can tell the item apart by its
        ' "pic_<n>" name.
        RaiseEvent MenuItemClick(sender, e)
    End Sub

End Class
