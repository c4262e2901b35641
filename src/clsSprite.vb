''' <summary>
''' One 32x32 picture cut from a tileset, known by its ID within that tileset.
''' </summary>
Public Class clsSprite
    Private _ID As String
    Public ReadOnly Property ID As String
        Get
            Return _ID
        End Get
    End Property
    Private _TileSetName As String
    Public ReadOnly Property TileSetName As String
        Get
            Return _TileSetName
        End Get
    End Property
    Private _Image As Bitmap
    Public ReadOnly Property Image As Bitmap
        Get
            Return _Image
        End Get
    End Property
    Public Sub New(bvID As String, bvTileSetName As String, bvImage As Bitmap)
        _ID = bvID
        _TileSetName = bvTileSetName
        _Image = bvImage
    End Sub
End Class
