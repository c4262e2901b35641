''' <summary>
''' Holds the game's shared world state in one instance that is created on first read: the in-game
''' date and season, monthly insolation values, the map, loaded sprites, static and dynamic
''' blueprints, and placed entity instances. subInitiate must run first. It resets the lookup
''' tables, registers the classification names that map to blueprint and instance types, and builds
''' the map. It then loads from files in a fixed order: tile set sprites with their static
''' blueprints, dynamic blueprints, floors, other entities and lastly insolation. Blueprints are
''' built by reflection from their classification name, and each sprite line in a blueprint record
''' names a tile set and sprite that must already be in memory. Floors are kept only in the
''' all-instances dictionary, while other entities go into both instance dictionaries.
''' </summary>
Public Class clsEntities
    '-----------------Base variables, constructors and singleton
    '-----------------------------------------------------------------
    Private Shared _Singleton As clsEntities
    '----------Content
    Private _CurrentSeason As String
    Private _DateOfGame As Date
    ''' <summary>
    ''' Keyed by month number 1 to 12, as GetInsolation reads it. It stays Nothing until
    ''' subLoadInsolation runs at the end of subInitiate.
    ''' </summary>
    Private _Insolation As Dictionary(Of Integer, Single)
    Private _Map As clsMap
    ''' <summary>
    ''' The outer key is the tile set name and the inner key is the sprite's ID. It is filled by
    ''' fncLoadBitmapsFromFileToMemory.
    ''' </summary>
    Private _Collection_Sprites As Dictionary(Of String, Dictionary(Of String, clsSprite))
    Private _Collection_AllEntityInstances As New Dictionary(Of String, clsEntity)
    ''' <summary>
    ''' The outer key is the tile set name of the blueprint's static sprite, and the inner key is
    ''' the blueprint ID. A tile set only gets a key once one of its static blueprints is added.
    ''' </summary>
    Private _Collection_StaticEntityBP As New Dictionary(Of String, Dictionary(Of String, clsEntityBP))
    ''' <summary>
    ''' Filled by subLoadStaticEntityBP, so it has an entry only for tile sets whose sprites were
    ''' newly loaded.
    ''' </summary>
    Private _AmountOfHorizontalTilesInTileSet As Dictionary(Of String, Integer)
    Private _Collection_DynamicEntityBP As New Dictionary(Of String, clsEntityBP)
    ''' <summary>
    ''' Holds non-floor instances only, while _Collection_AllEntityInstances also holds floors.
    ''' </summary>
    Private _Collection_DynamicEntityInstances As New Dictionary(Of String, clsEntity)

    ' All EntityNameClassificationsBP = clsType 
    Private _EntityBPClassifications As Dictionary(Of String, Type)
    ''' <summary>
    ''' Both classification tables map the names registered in subInitiate to the Types that
    ''' fncGetNewEntityBP and fncGetNewEntity create by reflection.
    ''' </summary>
    Private _EntityInstanceClassifications As Dictionary(Of String, Type)

    Public Shared ReadOnly Property Singleton As clsEntities
        Get
            If IsNothing(_Singleton) Then
                ' Created without loading anything, so callers still need subInitiate before the
                ' collections, map or insolation are usable.
                _Singleton = New clsEntities()
            End If
            Return _Singleton
        End Get
    End Property
    '------------Story Board
    Public Property CurrentSeason As String
        Get
            Return _CurrentSeason
        End Get
        Set(value As String)
            _CurrentSeason = value
        End Set
    End Property
    Public ReadOnly Property GetValues As clsSpriteTags
        Get
            ' Each read builds a new tag set from the current season string, such as
            ' "Season:Winter".
            Return New clsSpriteTags(CurrentSeason)
        End Get
    End Property
    Public ReadOnly Property DateOfGame As Date
        Get
            Return _DateOfGame
        End Get
    End Property
    ''' <summary>
    ''' This is the class's default property, so Me(someDate) calls it. It interpolates linearly
    ''' between month values, treating every month as 30 days and each month's value as sitting on
    ''' the 15th.
    ''' </summary>
    Default Public ReadOnly Property GetInsolation(bvDate As Date) As Single
        Get
            Dim rDay As Integer = bvDate.Day
            Dim rMonthsInsolation As Single = _Insolation(bvDate.Month)
            Dim rNextMonthsInsolation As Single

            ' On the 15th or later the value moves toward the next month, with December wrapping
            ' to January. Example: month value 10, next 16, day 30: the difference is 6, so 0.2
            ' per day, plus 15 days gives 10 + 3 = 13.
            If rDay >= 15 Then
                If bvDate.Month = 12 Then
                    rNextMonthsInsolation = _Insolation(1)
                Else
                    rNextMonthsInsolation = _Insolation(bvDate.Month + 1)
                End If
                Dim rDifference As Single = rNextMonthsInsolation - rMonthsInsolation

                Dim rOnePerDay As Single = rDifference / 30  '----30 days in a month
                Dim rAddition As Single = (rDay - 15) * rOnePerDay
                Return rMonthsInsolation + rAddition
            Else
                ' Before the 15th the value moves toward the previous month, with January wrapping
                ' to December. Example: month value 10, previous 16, day 5: 6 / 30 = 0.2, and (5 -
                ' 15) * 0.2 = -2, so the result is 10 - (-2) = 12.
                If bvDate.Month = 1 Then
                    rNextMonthsInsolation = _Insolation(12)
                Else
                    rNextMonthsInsolation = _Insolation(bvDate.Month - 1)
                End If
                Dim rDifference As Single = rNextMonthsInsolation - rMonthsInsolation

                Dim rOnePerDay As Single = rDifference / 30  '----30 days in a month
                Dim rSubtract As Single = (rDay - 15) * rOnePerDay
                Return rMonthsInsolation - rSubtract
            End If
        End Get
    End Property
    Public ReadOnly Property GetTodaysInsolation As Single
        Get
            ' Reads the default indexed property with the stored game date.
            Return Me(DateOfGame)
        End Get
    End Property
    '-----------Map
    Public ReadOnly Property Map As clsMap
        Get
            Return _Map
        End Get
    End Property
    '-----------Entities
    Public ReadOnly Property Collection_Sprites(bvTileSetName As String) As Dictionary(Of String, clsSprite)
        Get
            Return _Collection_Sprites(bvTileSetName)
        End Get
    End Property
    Public ReadOnly Property Collection_AllEntityInstances As Dictionary(Of String, clsEntity)
        Get
            Return _Collection_AllEntityInstances
        End Get
    End Property
    Public ReadOnly Property Collection_StaticEntityBP(bvTileSetName As String) As Dictionary(Of String, clsEntityBP)
        Get
            ' A null name gives Nothing, but an unknown name throws KeyNotFoundException from the
            ' dictionary.
            If bvTileSetName IsNot Nothing Then
                Return _Collection_StaticEntityBP(bvTileSetName)
            End If
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property GetStaticEntityBP(bvTileSetName As String, bvID As String) As clsEntityBP
        Get
            Dim rReturn As clsEntityBP = Nothing
            ' A null tile set name is not caught here. Dictionary.TryGetValue throws
            ' ArgumentNullException for a null key.
            Dim rTileSet As Dictionary(Of String, clsEntityBP) = Nothing
            ' Returns Nothing for an unknown tile set or ID, as GetDynamicEntityBP does.
            If _Collection_StaticEntityBP.TryGetValue(bvTileSetName, rTileSet) Then rTileSet.TryGetValue(bvID, rReturn)
            Return rReturn
        End Get
    End Property
    Public ReadOnly Property GetAllTileSetNames As ArrayList
        Get
            Dim rReturn As New ArrayList()
            ' Lists only tile sets that hold at least one static blueprint. A tile set whose
            ' sprites loaded without blueprints is missing here.
            For Each rTileSetName As String In _Collection_StaticEntityBP.Keys
                rReturn.Add(rTileSetName)
            Next
            Return rReturn
        End Get
    End Property
    Public ReadOnly Property GetAmountOfHorizontalTilesInTileSet(bvTileSetName As String) As Integer
        Get
            ' Throws KeyNotFoundException for a tile set whose sprites were not loaded through
            ' subLoadStaticEntityBP.
            Return _AmountOfHorizontalTilesInTileSet(bvTileSetName)
        End Get
    End Property
    Public ReadOnly Property Collection_DynamicEntityBP As Dictionary(Of String, clsEntityBP)
        Get
            Return _Collection_DynamicEntityBP
        End Get
    End Property
    Public ReadOnly Property GetDynamicEntityBP(bvID As String) As clsEntityBP
        Get
            Dim rReturn As clsEntityBP = Nothing
            ' An unknown ID leaves rReturn as Nothing, so callers such as subLoadFloorInstances
            ' test for Nothing.
            _Collection_DynamicEntityBP.TryGetValue(bvID, rReturn)
            Return rReturn
        End Get
    End Property
    Public ReadOnly Property Collection_DynamicEntityInstances As Dictionary(Of String, clsEntity)
        Get
            Return _Collection_DynamicEntityInstances
        End Get
    End Property
    Public ReadOnly Property GetDynamicEntityInstance(bvID As String) As clsEntity
        Get
            Dim rReturn As clsEntity = Nothing
            _Collection_DynamicEntityInstances.TryGetValue(bvID, rReturn)
            Return rReturn
        End Get
    End Property
    Public ReadOnly Property EntityBPClassifications As Dictionary(Of String, Type)
        Get
            Return _EntityBPClassifications
        End Get
    End Property
    Public ReadOnly Property EntityInstanceClassifications As Dictionary(Of String, Type)
        Get
            Return _EntityInstanceClassifications
        End Get
    End Property
    Public ReadOnly Property EntityClassificationsKeys As ArrayList
        Get
            Dim rReturn As New ArrayList()
            ' Only the blueprint classification names are listed; the instance table is filled
            ' with matching names in subInitiate.
            rReturn.AddRange(_EntityBPClassifications.Keys.ToList())
            Return rReturn
        End Get
    End Property

    '--------------------Methods, load-----------------------------------------------
    '--------------------------------------------------------------------------------
    Public Sub subInitiate()
        ' The game date starts at the machine's current date and time, and the season is derived
        ' from it at once.
        _DateOfGame = Now()
        subSetSeason()

        ' The lookup tables are replaced here. The two instance dictionaries are created with the
        ' object and are not recreated, so they keep any earlier contents.
        _Collection_Sprites = New Dictionary(Of String, Dictionary(Of String, clsSprite))
        _Collection_StaticEntityBP = New Dictionary(Of String, Dictionary(Of String, clsEntityBP))
        _Collection_DynamicEntityBP = New Dictionary(Of String, clsEntityBP)
        _AmountOfHorizontalTilesInTileSet = New Dictionary(Of String, Integer)
        _EntityBPClassifications = New Dictionary(Of String, Type)
        _EntityInstanceClassifications = New Dictionary(Of String, Type)
        ' Classifications must be registered before any loading, because every blueprint and
        ' entity record is turned into an object by looking up its "Classification" value in these
        ' tables.
        _EntityBPClassifications.Add(clsFloorBP.AsStringClean, GetType(clsFloorBP))
        _EntityInstanceClassifications.Add(clsFloor.AsStringClean, GetType(clsFloor))
        _EntityBPClassifications.Add(clsGrassBP.AsStringClean, GetType(clsGrassBP))
        _EntityInstanceClassifications.Add(clsGrass.AsStringClean, GetType(clsGrass))
        _EntityBPClassifications.Add(clsBovineBP.AsStringClean, GetType(clsBovineBP))
        _EntityInstanceClassifications.Add(clsBovine.AsStringClean, GetType(clsBovine))

        ' The map is built before floors load, because subLoadFloorInstances looks up each floor's
        ' map slot.
        _Map = New clsMap()
        Map.subInitiate(Me)

        '-------From file
        subLoadStaticEntityBPFromAllFolders()
        ' This order matters. Sprites must be in memory before any blueprint's sprite lines are
        ' resolved, and blueprints must exist before floors look them up.
        subLoadAllDynamicEntityBP()
        subLoadFloorInstances()
        subLoadEntities()
        ' Insolation comes last, so GetInsolation and GetTodaysInsolation throw if they are read
        ' before this point.
        subLoadInsolation()
    End Sub
    Public Sub subLoadInsolation()
        _Insolation = clsData.fncLoadInsolation()
    End Sub

    '-------------------Methods, Load, Tilesets-------------------------------------
    '------------------------------------------------------------------------------
    Public Function fncLoadBitmapsFromFileToMemory(bvTileSetName As String) As Boolean
        ' Returns False for an already loaded tile set, so its blueprints are not loaded a second
        ' time by subLoadBitmapAndItsStaticEntityBP.
        If _Collection_Sprites.ContainsKey(bvTileSetName) Then
            Return False 'Tile set already added
        End If

        Dim rTileSet As Dictionary(Of String, ArrayList) = clsData.fncLoadTileSetAndSplitAccordingToSchemaFile(bvTileSetName)
        If rTileSet Is Nothing Then
            Return False 'Tile set not available
        End If

        Dim rNewDictionarySprites As New Dictionary(Of String, clsSprite)
        ' Each value is a two-item list: item 0 is the sprite name and item 1 is its Bitmap. The
        ' dictionary keys are not used.
        For Each rImageSchema As ArrayList In rTileSet.Values
            Dim rSpriteName As String = rImageSchema(0).ToString
            Dim rBitmap As Bitmap = rImageSchema(1)
            Dim rNewImage As New clsSprite(rSpriteName, bvTileSetName, rBitmap)
            ' Sprites are keyed by the clsSprite's ID, and a duplicate ID throws from Add.
            rNewDictionarySprites.Add(rNewImage.ID, rNewImage)
        Next
        _Collection_Sprites.Add(bvTileSetName, rNewDictionarySprites)
        Return True
    End Function
    ''' <summary>
    ''' Turns blueprint sprite lines into sprite connections. Each value has the form
    ''' "tileset|sprite|tag|tag...", so "A|B|t1|t2" links sprite B of tile set A with tags t1 and
    ''' t2.
    ''' </summary>
    Public Function fncCreateCollectionOfBitmapsForBlueprint(bvSpriteDataFromFile As Dictionary(Of String, String)) As clsCollectionOfBlueprintConnectionsToSprites
        Dim rReturnCollectionOfSprites As New clsCollectionOfBlueprintConnectionsToSprites()
        rReturnCollectionOfSprites.subInitiate()
        Dim lLine() As String
        Dim rTileSetName As String
        Dim rSpriteName As String = Nothing

        For Each rLineFromFile As String In bvSpriteDataFromFile.Values
            lLine = rLineFromFile.Split("|")
            rTileSetName = lLine(0)
            rSpriteName = lLine(1)
            ' The tile set and sprite must already be loaded; otherwise the dictionary lookup
            ' throws KeyNotFoundException.
            Dim rSprite As clsSprite = Collection_Sprites(rTileSetName)(rSpriteName)
            Dim rNewBitmapValues As New clsSpriteTags
            ' Tags start at the third part. A line with only tile set and sprite gets an empty tag
            ' set, and a line without "|" throws when reading lLine(1).
            For rCount = 2 To lLine.Count - 1
                rNewBitmapValues.AddTag(lLine(rCount))
            Next
            rReturnCollectionOfSprites.subAddSprite(rSprite, rNewBitmapValues)
        Next
        Return rReturnCollectionOfSprites
    End Function
    Public Sub subLoadStaticEntityBPFromAllFolders()
        ' The folder is the application folder's, as in clsData. Each subfolder name is used as a
        ' tile set name.
        Dim rStaticTilesFolder As String = My.Application.Info.DirectoryPath & "\" & clsData.cBlueprintsStaticTiles
        ' Creating a missing folder means a first run finds no subfolders and loads no tile sets.
        If My.Computer.FileSystem.DirectoryExists(rStaticTilesFolder) = False Then
            My.Computer.FileSystem.CreateDirectory(rStaticTilesFolder)
        End If
        For Each rFolderAddress In My.Computer.FileSystem.GetDirectories(rStaticTilesFolder)
            ' The tile set name is the last path segment of each subfolder.
            Dim rTileSetName As String = rFolderAddress.Substring(rFolderAddress.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
            subLoadBitmapAndItsStaticEntityBP(rTileSetName)
        Next
    End Sub
    Private Sub subLoadBitmapAndItsStaticEntityBP(bvNewTilesetName As String)
        ' Static blueprints load only when the sprites were newly added, which keeps the tile
        ' set's blueprint and tile count entries from being added twice.
        If fncLoadBitmapsFromFileToMemory(bvNewTilesetName) Then
            subLoadStaticEntityBP(bvNewTilesetName)
        End If
    End Sub
    Public Sub subLoadStaticEntityBP(bvTileSetName As String)
        ' Every record goes through the shared blueprint loader with the static flag, so it is
        ' filed under its sprite's tile set.
        For Each rValues As Dictionary(Of String, String) In clsData.fncLoadAllStaticEntityBPFromTilseSetFolder(bvTileSetName)
            subLoadStaticOrDynamicEntityBPToMemory(rValues, True)
        Next
        Dim rAmountHorizontalTiles As Integer = clsData.fncGetAmountOfHorizontalTiles(bvTileSetName)
        ' Add throws if the tile set already has a count, which fncLoadBitmapsFromFileToMemory's
        ' duplicate check prevents.
        _AmountOfHorizontalTilesInTileSet.Add(bvTileSetName, rAmountHorizontalTiles)
    End Sub
    Private Sub subLoadAllDynamicEntityBP()
        ' Records loaded here are filed with the dynamic flag, keyed by blueprint ID only.
        For Each rValues As Dictionary(Of String, String) In clsData.fncLoadDynamicFloorBP()
            subLoadStaticOrDynamicEntityBPToMemory(rValues, False)
        Next
    End Sub
    Private Sub subLoadStaticOrDynamicEntityBPToMemory(bvValues As Dictionary(Of String, String), bvIsStatic As Boolean)
        Dim rEntityBPData As New Dictionary(Of String, String)
        Dim rBitmapData As New Dictionary(Of String, String)
        ' The record is split by position: the first four entries in enumeration order are
        ' blueprint fields, including "Classification", and every later entry is a sprite line.
        ' The loader must therefore put the four blueprint fields first.
        Dim rCount As Integer = 0
        For Each rData As KeyValuePair(Of String, String) In bvValues
            rCount += 1
            If rCount <= 4 Then
                rEntityBPData.Add(rData.Key, rData.Value)
            Else
                rBitmapData.Add(rData.Key, rData.Value)
            End If
        Next

        '-----------Process Bitmap values and send to create a new blue print
        Dim rBlueprint As clsEntityBP = fncGetNewEntityBP(rEntityBPData("Classification"))
        Dim rBlueprintConnectionsDictionary As clsCollectionOfBlueprintConnectionsToSprites = fncCreateCollectionOfBitmapsForBlueprint(rBitmapData)
        ' The blueprint receives the whole record, sprite lines included, together with the sprite
        ' connections built from those lines.
        rBlueprint.subInitateForLoad(bvValues, rBlueprintConnectionsDictionary)

        '----------Add image to collection
        subAddEntityBPToCollection(rBlueprint, bvIsStatic)
    End Sub

    '--------------------Methods, Load, Instances--------------------------------
    '----------------------------------------------------------------------------
    Public Sub subLoadEntities()
        ' Loaded in ID order, the order they were placed in, so the entities on a floor are drawn
        ' in that order again; the files come in no set order.
        For Each rValues As Dictionary(Of String, String) In clsData.fncLoadNonFloorEntities().Cast(Of Dictionary(Of String, String)).OrderBy(Function(rEntity) CInt(rEntity("ID")))
            ' Each record is turned into an entity by its classification, given the record, and
            ' added to both instance dictionaries. CInt on "ID" throws for an ID that is not
            ' numeric.
            subLoadEntityToMemory(rValues)
        Next
    End Sub
    Private Sub subLoadEntityToMemory(bvValues As Dictionary(Of String, String))
        Dim rEntityID As String = Nothing
        Dim rEntityClassification As String = Nothing
        ' Only the "ID" and "Classification" entries are read here; the rest of the record is left
        ' to the entity's own load.
        For Each rData As KeyValuePair(Of String, String) In bvValues
            If rData.Key = "ID" Then
                rEntityID = rData.Value
            ElseIf rData.Key = "Classification" Then
                rEntityClassification = rData.Value
            End If
        Next

        ' A record without a classification is reported and skipped. An unknown classification
        ' throws from fncGetNewEntity instead.
        If rEntityClassification IsNot Nothing Then
            Dim rNewEntity As clsEntity = fncGetNewEntity(rEntityClassification)
            rNewEntity.subInitateForLoad(bvValues)
            subAddEntityToCollection(rNewEntity, False)
        Else
            MsgBox("Classification not found for entity with ID " + rEntityID)
        End If
    End Sub
    Public Sub subLoadFloorInstances()
        ' Loaded in ID order, which is each slot's order from the bottom up, so every floor finds the
        ' ones below it in place; the files themselves come in no set order.
        For Each rValues As Dictionary(Of String, String) In clsData.fncLoadAllFloorInstances.Cast(Of Dictionary(Of String, String)).OrderBy(Function(rFloor) CInt(rFloor("ID")))
            'This part is mostly to insure consistency between different sets

            'Check if they exist within the blueprints or allow floors 
            Dim rFloorBP As clsFloorBP
            Dim rBPTypeOrTileSet As String = rValues("BlueprintsTypeOrTileSetName")
            ' "Dynamic" means the blueprint ID refers to a dynamic blueprint. Any other value is
            ' taken as a tile set name holding a static blueprint.
            If rBPTypeOrTileSet = "Dynamic" Then
                rFloorBP = GetDynamicEntityBP(rValues("BlueprintID"))
            Else
                ' The blueprint is assigned to a clsFloorBP variable, so one that is not a floor
                ' blueprint throws InvalidCastException on this late-bound conversion.
                rFloorBP = GetStaticEntityBP(rBPTypeOrTileSet, rValues("BlueprintID"))
            End If

            If rFloorBP IsNot Nothing Then
                ' The slot coordinates are passed as the record's strings to the map's default
                ' property.
                Dim rMapSlot As clsMapSlot = Map(rValues("MapSlotX"), rValues("MapSlotY"))
                Dim rNewFloor As clsFloor = clsFloor.fncCreateNewBasedOnLoadedFileValues(rValues, rFloorBP, rMapSlot)
                ' Floors go only into the all-instances dictionary, not into the dynamic-instance
                ' one.
                subAddEntityToCollection(rNewFloor, True)
            Else
                MsgBox("FloorBP with ID " & rValues("BlueprintID") & " not found. Floor not loaded.")
            End If
        Next
    End Sub

    '-----------------------Methods, Save----------------------------------------
    '----------------------------------------------------------------------------
    Public Sub subSaveFloor(ByRef brFloor As clsFloor)
        ' The floor supplies its own file content, and clsData writes it.
        clsData.fnSaveFloorInstance(brFloor.GetContentForFile)
    End Sub
    Public Sub subSaveEntity(bvEntity As clsEntity)
        clsData.fnSaveEntityInstance(bvEntity.GetContentForFile)

    End Sub
    Private Function fncGetTextForSavingCollectionOfEntityBitmap(ByRef brEntityBlueprint As clsEntityBP) As ArrayList
        Dim rReturn As New ArrayList()
        For Each rConnection As clsBlueprintConnectionToSprite In brEntityBlueprint.CollectionOfSprites.List

        Next
        Return rReturn
    End Function
    Private Function fncGetTextForSavingBitmapValues(bvVariables As clsSpriteTags) As ArrayList
        Dim rReturn As New ArrayList()
        Stop
        Return rReturn
    End Function
    '--------------------Methods, Game Logic, Create---------------------------------
    '--------------------------------------------------------------------------------
    Public Function fncCreateFloor(bvFloorBP As clsFloorBP, bvMapSlot As clsMapSlot) As clsFloor
        ' The floor object comes from its blueprint and is given a fresh ID from clsData. It is
        ' saved at once with Nothing as the last initialisation argument.
        Dim rNewFloor As clsFloor = bvFloorBP.fncGetNewInstance
        Dim rNewFloorID As String = clsData.GetNewEntityID()
        rNewFloor.subInitate(bvFloorBP, rNewFloorID, bvMapSlot, Nothing)
        subSaveFloor(rNewFloor)
        Return rNewFloor
    End Function
    Public Sub subCreateNewDynamicEntityBPAndSaveData(bvClassName As String, bvBlueprintName As String, ByRef bvListOfEntityBP As ArrayList)
        '-----Get data for file
        Dim rNewBlueprint As clsEntityBP = fncGetNewEntityBP(bvClassName)
        ' The blueprint gets a fresh dynamic ID and the given name, then one image for each
        ' connection. Every list item must be a clsBlueprintConnectionToSprite.
        rNewBlueprint.subInitiateTemporaryBuffer(clsData.GetNewDynamicFloorBPID(), bvBlueprintName)
        For Each rConnection As clsBlueprintConnectionToSprite In bvListOfEntityBP
            rNewBlueprint.subAddImage(rConnection.Sprite, rConnection.TileStates)
        Next
        ' The blueprint is written to file, and the saved text is read back and loaded. The
        ' blueprint kept in memory is therefore rebuilt from the saved record through the same
        ' path as at startup, and rNewBlueprint itself is discarded.
        Dim rEntityBPValues As String = clsData.fncSaveDynamicEntityBPToFile(rNewBlueprint)
        Dim rBlueprintContent As Dictionary(Of String, String) = clsData.fncLoadBlueprintsFromFile(rEntityBPValues)
        subLoadStaticOrDynamicEntityBPToMemory(rBlueprintContent, False)
    End Sub

    Public Sub subCreateEntityAndPlaceOnFloor(bvEntityBP As clsEntityBP, bvFloor As clsFloor)
        Dim rEntity As clsEntity = bvEntityBP.fncGetNewInstance
        Dim rNewEntityID As String = clsData.GetNewEntityID()
        ' The new entity gets a fresh ID and the target floor and is saved at once. This method
        ' does not add it to the instance dictionaries.
        rEntity.subInitateForNew(bvEntityBP, rNewEntityID, bvFloor)
        subSaveEntity(rEntity)
    End Sub
    Public Sub subImportNewTiles(bvPath As String, bvNewTilesetName As String)
        ' An empty name returns without a message.
        If bvNewTilesetName = "" Then
            Return
        End If
        ' Every tile set whose picture is loaded counts, with or without blueprints. The name
        ' comparison is case-sensitive.
        For Each rTileSetName As String In _Collection_Sprites.Keys
            If rTileSetName = bvNewTilesetName Then
                MsgBox("There is already a tileset with that name")
                Return
            End If
        Next
        ' clsData imports the files under the new name first, then its sprites and any static
        ' blueprints are loaded into memory.
        clsData.subImportNewTiles(bvPath, bvNewTilesetName)
        subLoadBitmapAndItsStaticEntityBP(bvNewTilesetName)
    End Sub

    '---------Methods, Game Logic, Remove--------------------------------------
    '----------------------------------------------------------------------------
    Public Sub subDeleteFloor(bvFloor As clsFloor)
        ' The file record is removed first, then the floor leaves the all-instances dictionary.
        ' Dictionary.Remove does nothing for an ID that is absent.
        clsData.subDeleteFloor(bvFloor.ID)
        subRemoveEntityFromCollection(bvFloor, True)
    End Sub
    Public Sub subDeleteEntity(bvEntity As clsEntity)
        clsData.SubDeleteEntity(bvEntity.ID)
        ' Unhooks the daily update, so a deleted grass neither grows nor saves itself again.
        bvEntity.EngineMain = Nothing
        ' Non-floor entities are removed from both instance dictionaries.
        subRemoveEntityFromCollection(bvEntity, False)
    End Sub

    '-----------------Methods, Internal, Collections---------------------------
    '--------------------------------------------------------------------------
    Public Sub subAddImage(ByRef brDynamicBlueprint As clsEntityBP, ByRef brStaticBlueprintToAdd As clsEntityBP)
        ' Adds the static blueprint's sprite to the dynamic blueprint with no tags.
        brDynamicBlueprint.subAddImage(brStaticBlueprintToAdd.GetStaticSprite, Nothing)
    End Sub
    Private Sub subAddEntityBPToCollection(bvEntityBlueprint As clsEntityBP, bvIsStatic As Boolean)
        If bvIsStatic Then
            ' Static blueprints are grouped by their static sprite's tile set, and the inner
            ' dictionary is created on first use. A duplicate blueprint ID throws from Add in
            ' either dictionary.
            Dim rTileSetName As String = bvEntityBlueprint.GetStaticSprite.TileSetName
            If _Collection_StaticEntityBP.ContainsKey(rTileSetName) = False Then
                _Collection_StaticEntityBP.Add(rTileSetName, New Dictionary(Of String, clsEntityBP))
            End If
            _Collection_StaticEntityBP(rTileSetName).Add(bvEntityBlueprint.ID, bvEntityBlueprint)
        Else
            _Collection_DynamicEntityBP.Add(bvEntityBlueprint.ID, bvEntityBlueprint)
        End If
    End Sub
    Private Sub subAddEntityToCollection(bvEntity As clsEntity, bvIsFloor As Boolean)
        If bvIsFloor = False Then
            ' The floor flag decides the dictionaries: floors go only into all instances, others
            ' into both. A duplicate ID throws ArgumentException.
            _Collection_DynamicEntityInstances.Add(bvEntity.ID, bvEntity)
        End If
        _Collection_AllEntityInstances.Add(bvEntity.ID, bvEntity)
    End Sub
    Private Sub subRemoveEntityFromCollection(bvEntity As clsEntity, bvIsFloor As Boolean)
        If bvIsFloor = False Then
            _Collection_DynamicEntityInstances.Remove(bvEntity.ID)
        End If
        _Collection_AllEntityInstances.Remove(bvEntity.ID)
    End Sub
    Private Sub subRemoveBlueprintFromCollection(ByRef brEntityBlueprint As clsEntityBP, bvIsStatic As Boolean)
        If bvIsStatic Then
            Dim rTileSetName As String = brEntityBlueprint.GetStaticSprite.TileSetName
            ' Throws KeyNotFoundException if the sprite's tile set has no static blueprint
            ' dictionary.
            _Collection_StaticEntityBP(rTileSetName).Remove(brEntityBlueprint.ID)
        Else
            _Collection_DynamicEntityBP.Remove(brEntityBlueprint.ID)
        End If
    End Sub

    '-----------Methods, Internal-----------------------------------------------
    '---------------------------------------------------------------------------
    Public Function fncGetNewEntityBP(bvClassifications As String) As clsEntityBP
        ' Unknown classification names throw KeyNotFoundException. The Type needs a public
        ' parameterless constructor for Activator.CreateInstance, and the result is returned as a
        ' clsEntityBP.
        Dim rClass As Type = EntityBPClassifications(bvClassifications)
        Return Activator.CreateInstance(rClass)
    End Function
    Private Function fncGetNewEntity(bvInstanceName As String) As clsEntity
        ' Works like fncGetNewEntityBP but uses the instance classification table.
        Dim rClass As Type = EntityInstanceClassifications(bvInstanceName)
        Return Activator.CreateInstance(rClass)
    End Function

    '-----------Methods, Game Logic, Date---------------------------------------------------
    '--------------------------------------------------------------------------------------
    Public Sub subSetSeason()
        ' Months map to three-month seasons, so December, January and February are all Winter.
        Select Case DateOfGame.Month
            Case 1, 2, 12
                CurrentSeason = "Season:Winter"
            Case 3, 4, 5
                CurrentSeason = "Season:Spring"
            Case 6, 7, 8
                CurrentSeason = "Season:Summer"
            Case 9, 10, 11
                CurrentSeason = "Season:Autumn"
        End Select
    End Sub
    Public Sub subAddOneDayToDate()
        _DateOfGame = _DateOfGame.AddDays(1)
        ' The season is recomputed after each step, so going from 30 November to 1 December
        ' switches Autumn to Winter.
        subSetSeason()
    End Sub
    Public Sub subAddDaysToDate(bvAmountDaysToAdd As Integer)
        ' Only adds to the engine's pending day count and shows the new total on the main form;
        ' _DateOfGame is not changed here.
        clsEngine.Singleton.gAmountOfDaysToAdd += bvAmountDaysToAdd
        clsUserInterface.Singleton.gMainForm.subDisplayDaysLeftToAdd(clsEngine.Singleton.gAmountOfDaysToAdd)
    End Sub


End Class
