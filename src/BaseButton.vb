' Turns a picture box into a three-state image button whose frames come from a derived class's
' CreateImages. Frame 0 shows at rest, frame 1 on hover and frame 2 while the left button is held.
' A left release inside the control restores frame 0 and raises ButtonClick, while one outside
' only restores frame 0, so dragging off cancels the click.
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Public Class BaseButton
    Inherits PictureBox

    Public Event ButtonClick As EventHandler
    Friend images As New DevExpress.Utils.ImageCollection
    Private _backColor As Color

    Sub New()
        MyBase.New()
        Me.BackColor = Color.Transparent
        SizeMode = PictureBoxSizeMode.AutoSize
        ' Runs the override before index 0 is read below.
        Me.CreateImages()

        Me.Image = Me.images.Images(0)
    End Sub
    Protected Overridable Sub CreateImages()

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
    End Sub
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        Image = images.Images(0)
    End Sub
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Other mouse buttons leave the pressed frame untouched.
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Return
        End If
        Image = images.Images(2)
    End Sub
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Return
        End If

        ' The test uses client coordinates: with width 29, a release at X 30 is outside, so no
        ' click is raised.
        If Not (New Rectangle(0, 0, Width, Height)).Contains(New Point(e.X, e.Y)) Then
            Image = images.Images(0)

        Else

            Image = images.Images(0)

            RaiseButtonClick()
        End If
    End Sub

    Private Sub RaiseButtonClick()
        RaiseEvent ButtonClick(Me, EventArgs.Empty)
    End Sub
End Class
