''' <summary>
''' Lets the left mouse button drag the parent form by this panel, which shows the parent's text as
''' its title. MouseDown records the grab point, MouseMove shifts the parent while topBlnMoving is
''' set, and a left release ends the drag.
''' </summary>
Public Class TitlePanel
    Private topMouseDownX As Integer 'Top窗体鼠标按下时相对于窗体的x坐标 
    Private topMouseDownY As Integer 'Top窗体鼠标按下时相对于窗体的Y坐标 
    Private topBackgroundBitmap As Image = Nothing
    Public topBlnMoving As Boolean = False 'Top窗体正在移动 

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Private Sub TitlePanel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txt.Text = Me.Parent.Text
    End Sub

    Private Sub TitlePanel_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Exit Sub
        End If
        Me.topBlnMoving = True
        Me.topMouseDownX = e.X
        Me.topMouseDownY = e.Y
    End Sub

    Private Sub TitlePanel_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If Me.topBlnMoving Then
            ' Moving by the pointer's offset from the down point keeps the grab spot under the
            ' cursor; a press at (10, 5) followed by a move to (14, 5) shifts the parent 4 pixels
            ' right.
            Me.Parent.Location = New Point(Me.Parent.Location.X + (e.X - Me.topMouseDownX), Me.Parent.Location.Y + (e.Y - Me.topMouseDownY))
        End If
    End Sub

    Private Sub TitlePanel_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Me.topBlnMoving = False
        End If
    End Sub

    Private Sub TitlePanel_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

    End Sub

End Class
