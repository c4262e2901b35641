''' <summary>
''' One sprite of a blueprint and the tile states (tags) under which it is shown.
''' </summary>
Public Class clsBlueprintConnectionToSprite
    Private _Sprite As clsSprite
    Public ReadOnly Property Sprite As clsSprite
        Get
            Return _Sprite
        End Get
    End Property
    Private _TileStates As clsSpriteTags
    Public ReadOnly Property TileStates As clsSpriteTags
        Get
            Return _TileStates
        End Get
    End Property
    Public Sub subInititate(bvSprite As clsSprite, bvTileStates As clsSpriteTags)
        _Sprite = bvSprite
        _TileStates = bvTileStates
    End Sub
End Class
