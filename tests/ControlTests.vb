Imports System.Reflection

Public Class ControlTests
    ''' <summary>
    ''' Looks up a non-public instance handler such as OnMouseUp by name and invokes it with the
    ''' given args, so the tests can drive a control's reactions without real input or a visible
    ''' window.
    ''' </summary>
    Friend Shared Sub Raise(ByVal target As Object, ByVal handler As String, ByVal e As EventArgs)
        target.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {e})
    End Sub

    ''' <summary>
    ''' A single left-button press at (x, y) with no wheel movement; the same args serve for down,
    ''' up and move events.
    ''' </summary>
    Private Shared Function Left(ByVal x As Integer, ByVal y As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function

    <Fact>
    Public Sub BaseButtonsSwapFramesAndClickOnlyOnALeftReleaseInside()
        ' Both button kinds must follow the same frame order: index 1 while hovered, 2 while
        ' pressed, 0 after release.
        For Each b As BaseButton In New BaseButton() {New CloseButton(), New MinimizeButton()}
            Dim clicks As Integer = 0
            AddHandler b.ButtonClick, Sub() clicks += 1
            Raise(b, "OnMouseEnter", EventArgs.Empty)
            Assert.Same(b.images.Images(1), b.Image)
            Raise(b, "OnMouseDown", Left(1, 1))
            Assert.Same(b.images.Images(2), b.Image)
            Raise(b, "OnMouseUp", Left(1, 1))
            Assert.Same(b.images.Images(0), b.Image)
            Assert.Equal(1, clicks)
            ' A release at Width + 5 lies right of the control, so it must not count as a click
            ' and clicks stays at 1.
            Raise(b, "OnMouseUp", Left(b.Width + 5, 1))
            Assert.Equal(1, clicks)
        Next
    End Sub

    <Fact>
    Public Sub TextPicButtonRaisesItsOwnClickFromEitherChildAndCentresItsText()
        Dim b As New TextPicButton()
        ' The test relies on this nesting: the picture is the button's first child and the text is
        ' the picture's first child.
        Dim pic As Control = b.Controls(0)
        Dim txt As Control = pic.Controls(0)
        Dim senders As New List(Of Object)
        AddHandler b.Click, Sub(sender, e) senders.Add(sender)
        Raise(pic, "OnClick", EventArgs.Empty)
        Raise(txt, "OnClick", EventArgs.Empty)
        ' Clicks on either child must surface as the button's own Click, with the button itself as
        ' sender both times.
        Assert.Equal(New Object() {b, b}, senders)
        b.Text = "取消"
        ' Centring uses integer division: a button 100 wide with text 31 wide puts the text at x =
        ' 69 \ 2 = 34.
        Assert.Equal(New Point((b.Width - txt.Width) \ 2, (b.Height - txt.Height) \ 2), txt.Location)
    End Sub

    <Fact>
    Public Sub TextButtonSwapsFramesAndKeysTheColourInEachFrameItShows()
        Dim b As New TextButton()
        Dim clicks As Integer = 0
        AddHandler b.ButtonClick, Sub() clicks += 1
        b.MakeTransparent(CType(b.Image, Bitmap).GetPixel(0, 0))
        Assert.Equal(CByte(0), CType(b.Image, Bitmap).GetPixel(0, 0).A)
        Raise(b, "OnMouseEnter", EventArgs.Empty)
        Assert.Same(b.images.Images(1), b.Image)
        Assert.Equal(CByte(0), CType(b.Image, Bitmap).GetPixel(0, 0).A)
        Raise(b, "OnMouseDown", Left(1, 1))
        Assert.Same(b.images.Images(2), b.Image)
        Raise(b, "OnMouseUp", Left(1, 1))
        Assert.Same(b.images.Images(0), b.Image)
        Assert.Equal(1, clicks)
        Raise(b, "OnMouseUp", Left(-1, 1))
        Assert.Equal(1, clicks)
    End Sub

    <Fact>
    Public Sub TitlePanelShowsItsParentsTextAndALeftDragMovesTheParent()
        ' Manual start position keeps the form at (50, 40), which the drag arithmetic below
        ' depends on.
        Using f As New Form With {.Text = "自动更新", .StartPosition = FormStartPosition.Manual, .Location = New Point(50, 40)}
            Dim t As New TitlePanel()
            f.Controls.Add(t)
            f.Show()
            Assert.Equal("自动更新", t.Controls(0).Text)
            ' Pressing at (100, 5) and moving to (130, 15) is a shift of (30, 10), so the form
            ' must move from (50, 40) to (80, 50).
            Raise(t, "OnMouseDown", Left(100, 5))
            Raise(t, "OnMouseMove", Left(130, 15))
            Assert.Equal(New Point(80, 50), f.Location)
        End Using
    End Sub
End Class
