' Stand-in for the DevExpress control library: only the ImageCollection members AutoUpdate calls.
Imports System.Collections.Generic
Imports System.Drawing

Public Class ImageCollection
    Public Property ImageSize As Size
    Public ReadOnly Property Images As New List(Of Image)

    ''' <summary>Cuts the strip from the top down into frames of ImageSize and adds them in that order.</summary>
    Public Sub AddImageStripVertical(ByVal strip As Image)
        For y As Integer = 0 To strip.Height - ImageSize.Height Step ImageSize.Height
            Dim frame As New Bitmap(ImageSize.Width, ImageSize.Height)
            Using g As Graphics = Graphics.FromImage(frame)
                g.DrawImage(strip, New Rectangle(Point.Empty, ImageSize), New Rectangle(New Point(0, y), ImageSize), GraphicsUnit.Pixel)
            End Using
            Images.Add(frame)
        Next
    End Sub
End Class
