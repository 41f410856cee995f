''' <summary>
''' Composite button made of a picture child, pic, that shows state frames, and a text child, txt,
''' centred over it. Text, Font and ForeColor forward to txt, while BackgroundImage holds the frame
''' strip. CreateImages cuts that strip into frames of the control's own size, on Load and on every
''' set. Both children handle the mouse themselves, each switching pic between frame 0 at rest, 1 on
''' hover and 2 while the left button is held. A Click on either child is raised as this control's
''' Click.
''' </summary>
Public Class TextPicButton

    Public Event Click As EventHandler
    Public _txtFont As Font
    Friend images As New DevExpress.Utils.ImageCollection
    Public _Images As Image = Global.AutoUpdate.Properties.Resources.btn01
    Sub New()
        Me.InitializeComponent()
        Me.BackColor = Color.Transparent
        pic.BackColor = Color.Transparent
        txt.BackColor = Color.Transparent
        txt.Font = New Font("宋体", 9, FontStyle.Bold, GraphicsUnit.Point, CType(134, Byte))
        txt.ForeColor = Color.FromArgb(255, 255, 255)
    End Sub

    Private Sub TextPicButton_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Stretches the picture to the control's width before frames of that width are cut.
        pic.Width = Me.Width
        CreateImages()
        pic.Image = images.Images(0)
    End Sub
    Public Overrides Property Text() As String
        Get
            Return txt.Text
        End Get
        Set(value As String)
            txt.Text = value
            ' Recentres txt for its new width; for example, a control 100 wide and txt 40 wide
            ' gives X = (100 - 40) \ 2 = 30.
            txt.Location = New Point((Me.Width - txt.Width) \ 2, (Me.Height - txt.Height) \ 2)
        End Set
    End Property

    Public Overrides Property Font() As Font
        Get
            Return txt.Font
        End Get
        Set(value As Font)
            txt.Font = value

        End Set
    End Property
    Public Overrides Property ForeColor() As Color
        Get
            Return txt.ForeColor
        End Get
        Set(value As Color)
            txt.ForeColor = value
        End Set
    End Property
    Public Overrides Property BackgroundImage() As Image
        Get
            Return _Images
        End Get


        Set(value As Image)
            _Images = value
            ' Rebuilding here makes a new strip take effect immediately, not only on the next
            ' Load.
            CreateImages()
            pic.Image = images.Images(0)
        End Set
    End Property

    Public Sub CreateImages()
        images = New DevExpress.Utils.ImageCollection()
        ' Frames take the control's current size, so a later resize needs another CreateImages
        ' call.
        images.ImageSize = New Size(Me.Width, Me.Height)
        images.AddImageStripVertical(Me.BackgroundImage)
        txt.Location = New Point((Me.Width - txt.Width) \ 2, (Me.Height - txt.Height) \ 2)

    End Sub

    ''' <summary>
    ''' Each child needs its own mouse handlers because the pointer over a child does not raise this
    ''' control's mouse events.
    ''' </summary>
    Private Sub txt_MouseDown(sender As Object, e As MouseEventArgs) Handles txt.MouseDown
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Return
        End If
        pic.Image = images.Images(2)
    End Sub

    Private Sub txt_MouseLeave(sender As Object, e As EventArgs) Handles txt.MouseLeave
        pic.Image = images.Images(0)
    End Sub
    Private Sub txt_MouseEnter(sender As Object, e As EventArgs) Handles txt.MouseEnter
        pic.Image = images.Images(1)
    End Sub

    Private Sub txt_MouseUp(sender As Object, e As MouseEventArgs) Handles txt.MouseUp
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Return
        End If

        If Not (New Rectangle(0, 0, Width, Height)).Contains(New Point(e.X, e.Y)) Then
            pic.Image = images.Images(0)

        Else
            pic.Image = images.Images(0)
        End If
    End Sub

    


    Private Sub pic_MouseDown(sender As Object, e As MouseEventArgs) Handles pic.MouseDown
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Return
        End If
        pic.Image = images.Images(2)
    End Sub


    Private Sub pic_MouseEnter(sender As Object, e As EventArgs) Handles pic.MouseEnter
        pic.Image = images.Images(1)
    End Sub

    Private Sub pic_MouseUp(sender As Object, e As MouseEventArgs) Handles pic.MouseUp
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Return
        End If

        If Not (New Rectangle(0, 0, Width, Height)).Contains(New Point(e.X, e.Y)) Then
            pic.Image = images.Images(0)
        Else
            pic.Image = images.Images(0)
        End If
    End Sub

    Private Sub pic_MouseLeave(sender As Object, e As EventArgs) Handles pic.MouseLeave
        pic.Image = images.Images(0)
    End Sub


    Private Sub RaiseClick()


        RaiseEvent Click(Me, EventArgs.Empty)
    End Sub


    Private Sub txt_Click(sender As Object, e As EventArgs) Handles txt.Click

        ' Reports the click as coming from this control rather than from the child.
        RaiseEvent Click(Me, EventArgs.Empty)
    End Sub


    Private Sub pic_Click(sender As Object, e As EventArgs) Handles pic.Click

        RaiseEvent Click(Me, EventArgs.Empty)
    End Sub

End Class
