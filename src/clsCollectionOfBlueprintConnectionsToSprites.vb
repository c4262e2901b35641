''' <summary>
''' The sprites of one blueprint in the order they were added. The first one is the static sprite.
''' </summary>
Public Class clsCollectionOfBlueprintConnectionsToSprites
    Private _List As ArrayList
    Public ReadOnly Property List As ArrayList
        Get
            Return _List
        End Get
    End Property
    Private Shared _EmptySprite As clsSprite
    Public Shared ReadOnly Property GetEmptySprite As clsSprite
        Get
            If IsNothing(_EmptySprite) Then
                _EmptySprite = New clsSprite(Nothing, Nothing, New Bitmap(clsData.cTileWidthInPixels, clsData.cTileHightInPixels))
            End If
            Return _EmptySprite
        End Get
    End Property
    ''' <summary>
    ''' Nothing gives the first sprite. Otherwise the first sprite whose own tags all stand, with the
    ''' same values, in the given tags; a sprite without tags always matches. No match gives the
    ''' empty sprite.
    ''' </summary>
    Default Public ReadOnly Property GetSprite(bvSpriteTags As clsSpriteTags) As clsSprite
        Get
            For Each rConnection As clsBlueprintConnectionToSprite In _List
                If bvSpriteTags Is Nothing OrElse fncTagsStandIn(rConnection.TileStates, bvSpriteTags) Then
                    Return rConnection.Sprite
                End If
            Next
            Return GetEmptySprite
        End Get
    End Property
    Private Shared Function fncTagsStandIn(bvOwnTags As clsSpriteTags, bvGivenTags As clsSpriteTags) As Boolean
        Dim rGivenValue As String = Nothing
        For Each rTag As KeyValuePair(Of String, String) In bvOwnTags.Tags
            If Not bvGivenTags.Tags.TryGetValue(rTag.Key, rGivenValue) OrElse rGivenValue <> rTag.Value Then
                Return False
            End If
        Next
        Return True
    End Function
    Public Sub subInitiate()
        _List = New ArrayList
    End Sub
    Public Sub subAddSprite(bvSprite As clsSprite, bvSpriteTags As clsSpriteTags)
        Dim rConnection As New clsBlueprintConnectionToSprite
        rConnection.subInititate(bvSprite, bvSpriteTags)
        _List.Add(rConnection)
    End Sub
End Class
