''' <summary>
''' Shows the images of a dynamic tile; the map editor adds one picture box per image.
''' </summary>
Public Class frmDynamicImages

    Public Sub subInitiate()
        FlowLayoutPanel1.Controls.Clear()
    End Sub
End Class
