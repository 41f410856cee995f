' Supplies the minimize button's three frames by cutting its resource strip vertically into 28 by
' 17 images.
Imports System.Drawing

Public Class MinimizeButton
    Inherits BaseButton

    Protected Overrides Sub CreateImages()
        images = New DevExpress.Utils.ImageCollection()
        images.ImageSize = New Size(28, 17)
        images.AddImageStripVertical(Global.AutoUpdate.Properties.Resources.btn_min)

    End Sub
    Public Sub New()
        MyBase.New()
    End Sub


End Class
