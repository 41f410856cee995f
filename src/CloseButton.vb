' Supplies the close button's three frames by cutting its resource strip vertically into 29 by 17
' images.
Imports System.Drawing

Public Class CloseButton
    Inherits BaseButton

    Protected Overrides Sub CreateImages()
        images = New DevExpress.Utils.ImageCollection()
        images.ImageSize = New Size(29, 17)
        images.AddImageStripVertical(Global.AutoUpdate.Properties.Resources.btn_close)

    End Sub
    Public Sub New()
        MyBase.New()
    End Sub
End Class
