''' <summary>
''' Blueprint that entities are made from: it holds an ID, a name, passability and a collection of
''' sprites that GetSprite searches by tags. subInitateForLoad fills these from file values, lets
''' the subclass run subClassSpecificInitiation, then marks the blueprint dynamic when it has more
''' than one sprite. Subclasses supply ClassName, their own initiation, and fncGetNewInstance to
''' make matching entities.
''' </summary>
Public MustInherit Class clsEntityBP

    Public Shared AsString As String = "clsEntityBP"
    Public Shared ReadOnly Property AsStringClean As String
        Get
            Return AsString.Substring("cls".Length, AsString.Length - "clsBP".Length)
        End Get
    End Property
    ''' <summary>
    ''' Cuts "cls" and the trailing "BP" off ClassName: "clsGrassBP" gives Substring(3, 10 − 5) =
    ''' "Grass". ToString returns this result.
    ''' </summary>
    Public ReadOnly Property ClassNameClean As String
        Get
            Return ClassName.Substring("cls".Length, ClassName.Length - "clsBP".Length)
        End Get
    End Property
    Public MustOverride ReadOnly Property ClassName As String
    Public Overrides Function ToString() As String
        Return ClassNameClean
    End Function
    Protected _ID As String
    Public ReadOnly Property ID As String
        Get
            Return _ID
        End Get
    End Property
    Protected _Name As String
    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property
    Protected _IsPassable As Boolean
    Public ReadOnly Property IsPassable As Boolean
        Get
            Return _IsPassable
        End Get
    End Property
    Protected _CollectionOfSprites As clsCollectionOfBlueprintConnectionsToSprites
    Public ReadOnly Property CollectionOfSprites As clsCollectionOfBlueprintConnectionsToSprites
        Get
            Return _CollectionOfSprites
        End Get
    End Property
    ''' <summary>
    ''' Looks the sprite up with no tags. Entities use its TileSetName when saving against a
    ''' blueprint that is not dynamic.
    ''' </summary>
    Public ReadOnly Property GetStaticSprite As clsSprite
        Get
            Return _CollectionOfSprites(Nothing)
        End Get
    End Property
    Default Public ReadOnly Property GetSprite(bvSpriteTags As clsSpriteTags) As clsSprite
        Get
            Return _CollectionOfSprites(bvSpriteTags)
        End Get
    End Property
    Private _IsDynamic As Boolean
    Public ReadOnly Property IsDynamic As Boolean
        Get
            Return _IsDynamic
        End Get
    End Property
    Public Overridable ReadOnly Property ShortIntroForWhenCreatingNewDynamicBlueprint As String
        Get
            Return "No description available for class " & ClassNameClean
        End Get
    End Property
    ''' <summary>
    ''' Needs the keys ID, BlueprintName and IsPassable. IsPassable goes through CBool, so text such
    ''' as "True" or "0" converts, while other text raises InvalidCastException.
    ''' </summary>
    Public Sub subInitateForLoad(bvValuesFromIniFile As Dictionary(Of String, String),
                       bvCollectionOfSprites As clsCollectionOfBlueprintConnectionsToSprites)
        _ID = bvValuesFromIniFile("ID")
        _Name = bvValuesFromIniFile("BlueprintName")
        _IsPassable = CBool(bvValuesFromIniFile("IsPassable"))
        _CollectionOfSprites = bvCollectionOfSprites

        ' Runs after the shared fields are set, so subclasses can rely on them, and before
        ' IsDynamic is decided.
        subClassSpecificInitiation()

        ' A count of 4 gives True, while 1 or 0 gives False.
        If _CollectionOfSprites.List.Count > 1 Then
            _IsDynamic = True
        Else
            _IsDynamic = False
        End If
    End Sub
    Public Sub subInitiateForNew(ByRef brEntityBP As clsEntityBP)
        'Not in use yet.
        _ID = brEntityBP.ID
        _Name = brEntityBP.Name
        _IsPassable = brEntityBP.IsPassable
        ' The sprite collection is shared with brEntityBP, not copied.
        _CollectionOfSprites = brEntityBP._CollectionOfSprites
        subClassSpecificInitiation()
    End Sub
    ''' <summary>
    ''' Gives an empty sprite collection for subAddImage to fill. IsPassable and IsDynamic keep
    ''' their default of False, and subClassSpecificInitiation is not run.
    ''' </summary>
    Public Sub subInitiateTemporaryBuffer(bvID As String, bvName As String)
        _ID = bvID
        _Name = bvName
        _CollectionOfSprites = New clsCollectionOfBlueprintConnectionsToSprites
        _CollectionOfSprites.subInitiate()
    End Sub
    Public Sub subAddImage(brEntityBitmap As clsSprite, bvSpriteTags As clsSpriteTags)
        _CollectionOfSprites.subAddSprite(brEntityBitmap, bvSpriteTags)
    End Sub
    ''' <summary>
    ''' The base has no states. clsGrassBP returns one tag set per growth stage, keyed by the tag
    ''' text.
    ''' </summary>
    Public Overridable Function fncGetAllPossibleStates() As Dictionary(Of String, clsSpriteTags)
        Return New Dictionary(Of String, clsSpriteTags)
    End Function

    Public Enum eInternalStatus 'Not yet Implemented
        ShadowMe
    End Enum

    Public MustOverride Sub subClassSpecificInitiation()
    Public MustOverride Function fncGetNewInstance() As clsEntity 'Returns an instance of clsEntity or any of its subclasses.
End Class
