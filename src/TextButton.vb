' Gives a standard button the same three-frame image behaviour as the picture-box buttons, with a
' fixed size, bold font and text colour. Its frames are cut from one resource strip at the
' button's size. After every frame swap it reapplies MakeTransparent with the last colour passed
' in, so that colour stays see-through on whichever frame is shown.
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Public Class TextButton
    Inherits Button

    Public Event ButtonClick As EventHandler
    Friend images As New DevExpress.Utils.ImageCollection
    Private _backColor As Color

    Sub New()

        Me.BackColor = Color.Transparent
        ' This must come before CreateImages, which cuts frames at the current size, here 120 by
        ' 30.
        Me.Size = New Size(120, 30)
        Me.Font = New Font("宋体", 11, FontStyle.Bold, GraphicsUnit.Point, CType(134, Byte))
        Me.ForeColor = Color.FromArgb(22, 62, 74)
        CreateImages(Global.AutoUpdate.Properties.Resources.btn_09, 2)

        Image = images.Images(0)
    End Sub
    Protected Sub CreateImages(ByVal img As Image, ByVal orderType As Integer)
        images = New DevExpress.Utils.ImageCollection()
        images.ImageSize = New Size(Me.Width, Me.Height)

        images.AddImageStripVertical(img)

    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
        Public Overloads Property Image() As Image
        Get
            Return MyBase.Image
        End Get
        Set(value As Image)
            MyBase.Image = value
        End Set
    End Property

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        Image = images.Images(1)
        MakeTransparent(_backColor)
    End Sub


    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        Image = images.Images(0)
        MakeTransparent(_backColor)
    End Sub
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Return
        End If
        Image = images.Images(2)
        MakeTransparent(_backColor)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Return
        End If

        ' The release point is in client coordinates; outside the bounds only the rest frame
        ' returns and no ButtonClick is raised.
        If Not (New Rectangle(0, 0, Width, Height)).Contains(New Point(e.X, e.Y)) Then
            Image = images.Images(0)
            MakeTransparent(_backColor)
        Else

            Image = images.Images(0)
            MakeTransparent(_backColor)
            RaiseButtonClick()
        End If
    End Sub

    Private Sub RaiseButtonClick()
        RaiseEvent ButtonClick(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Remembers bColor for later frame swaps; Color.Empty, the field's initial value, turns the
    ''' pixel conversion off.
    ''' </summary>
    Public Sub MakeTransparent(ByVal bColor As Color)

        _backColor = bColor

        Dim imgBitmap As Bitmap

        If _backColor <> Color.Empty Then

            ' Only a Bitmap supports MakeTransparent, so any other image type is left as is.
            imgBitmap = TryCast(Image, Bitmap)

            If imgBitmap IsNot Nothing Then

                imgBitmap.MakeTransparent(_backColor)

            End If

        End If

    End Sub

End Class
