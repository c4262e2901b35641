''' <summary>
''' The rules that the jobs rest on.
''' </summary>
Public Class RuleTests

    <Theory>
    <InlineData(3, 15, 3.0)>
    <InlineData(3, 25, 3.3333)>
    <InlineData(3, 5, 2.6667)>
    <InlineData(12, 25, 8.3333)>
    <InlineData(1, 5, 4.6667)>
    Public Sub InsolationIsTheSavedMonthsValueOnDay15AndMovesTowardTheNeighbouringMonth(bvMonth As Integer, bvDay As Integer, bvExpected As Double)
        ClearFiles()
        Directory.CreateDirectory("Blueprints")
        ' Each month's line is "m|m", so month m has insolation m. The file is written before
        ' Start so that loading reads it.
        File.WriteAllLines("Blueprints/Insolation.txt", Enumerable.Range(1, 12).Select(Function(m) m & "|" & m))
        Start()
        ' Day 15 gives the month's own value. Other days move toward the neighbouring month by
        ' (day - 15) / 30 of the difference, as these cases trace. March 25 gives 3 + 1 * 10 / 30
        ' = 3.3333. December 25 gives 12 + (1 - 12) * 10 / 30 = 8.3333. January 5 gives 1 + (12 -
        ' 1) * 10 / 30 = 4.6667. Values are compared to 3 decimals.
        Assert.Equal(bvExpected, clsEntities.Singleton.GetInsolation(New Date(2026, bvMonth, bvDay)), 3)
    End Sub

    <Fact>
    Public Sub SeasonFollowsTheMonth()
        ClearFiles()
        Start()
        Dim rSeasons As String() = {"Winter", "Winter", "Spring", "Spring", "Spring", "Summer", "Summer", "Summer", "Autumn", "Autumn", "Autumn", "Winter"}
        ' 366 days covers every month once, whatever the starting date. The expected season is
        ' looked up by Month - 1.
        For rDay = 1 To 366
            clsEntities.Singleton.subAddOneDayToDate()
            Assert.Equal("Season:" & rSeasons(clsEntities.Singleton.DateOfGame.Month - 1), clsEntities.Singleton.CurrentSeason)
        Next
    End Sub

    ''' <summary>
    ''' A Grass blueprint with ID 9 whose four sprites, one a growth stage, are registered as a
    ''' dynamic blueprint.
    ''' </summary>
    Private Function RegisterGrassBlueprint() As clsGrassBP
        Dim rGrassBP As New clsGrassBP
        Dim rSprites As New clsCollectionOfBlueprintConnectionsToSprites
        rSprites.subInitiate()
        For Each rState As KeyValuePair(Of String, clsSpriteTags) In rGrassBP.fncGetAllPossibleStates
            ' Each possible state gets its own sprite, keyed as the state's key with a fresh blank
            ' bitmap, so sprites can be told apart only by reference.
            rSprites.subAddSprite(New clsSprite(rState.Key, "test", New Bitmap(32, 32)), rState.Value)
        Next
        rGrassBP.subInitateForLoad(New Dictionary(Of String, String) From {{"ID", "9"}, {"BlueprintName", "Grass"}, {"IsPassable", "1"}}, rSprites)
        ' The blueprint is registered under "9", the BlueprintID that LoadGrass writes.
        clsEntities.Singleton.Collection_DynamicEntityBP.Add("9", rGrassBP)
        Return rGrassBP
    End Function

    Private Function LoadGrass(bvID As String, bvHeight As String, ParamArray bvConnections() As String) As clsGrass
        Dim rValues As New Dictionary(Of String, String) From {{"ID", bvID}, {"InstanceName", "Unnamed"}, {"BlueprintID", "9"}, {"BlueprintsTypeOrTileSetName", "Dynamic"}, {"Height", bvHeight}}
        For rCount = 1 To bvConnections.Length
            ' Connections are numbered from 1, as in saved files such as "Connection1=2|IsOn|1".
            rValues.Add("Connection" & rCount, bvConnections(rCount - 1))
        Next
        Dim rGrass As New clsGrass
        rGrass.subInitateForLoad(rValues)
        Return rGrass
    End Function

    <Theory>
    <InlineData("9.9", "Growth:Seedling")>
    <InlineData("10", "Growth:Growing")>
    <InlineData("19.9", "Growth:Growing")>
    <InlineData("20", "Growth:Mature")>
    <InlineData("29.9", "Growth:Mature")>
    <InlineData("30", "Growth:Overgrown")>
    Public Sub GrassShowsTheSpriteOfItsGrowthStage(bvHeight As String, bvStage As String)
        ClearFiles()
        Start()
        Dim rGrassBP As clsGrassBP = RegisterGrassBlueprint()
        ' The grass's default property returns the images it draws. There must be exactly one: the
        ' very bitmap the blueprint picks for the growth-stage tag. Stages change at heights 10,
        ' 20 and 30.
        Dim rImages As ArrayList = LoadGrass("1", bvHeight)(clsEntities.Singleton.GetValues)
        Assert.Same(rGrassBP(New clsSpriteTags(bvStage)).Image, rImages.Cast(Of Object).Single())
    End Sub

    <Fact>
    Public Sub SpriteIsChosenByTags()
        Dim rStatic As New clsSprite("1", "test", Nothing)
        Dim rMature As New clsSprite("2", "test", Nothing)
        Dim rWinter As New clsSprite("3", "test", Nothing)
        Dim rCollection As New clsCollectionOfBlueprintConnectionsToSprites
        rCollection.subInitiate()
        rCollection.subAddSprite(rMature, New clsSpriteTags("Growth:Mature"))
        rCollection.subAddSprite(rWinter, New clsSpriteTags("Season:Winter"))

        ' Nothing gives the first sprite, rMature.
        Assert.Same(rMature, rCollection(Nothing))
        Dim rTags As New clsSpriteTags("Season:Winter")
        rTags.AddTag("Growth:Seedling")
        ' With the tags {Season:Winter, Growth:Seedling}, rMature's Growth:Mature does not match,
        ' so rWinter is the first sprite that fits.
        Assert.Same(rWinter, rCollection(rTags))
        ' AddTag overwrites the existing Growth key, so the tags become {Season:Winter,
        ' Growth:Mature}. Now rMature matches first.
        rTags.AddTag("Growth:Mature")
        Assert.Same(rMature, rCollection(rTags))
        Assert.Same(clsCollectionOfBlueprintConnectionsToSprites.GetEmptySprite, rCollection(New clsSpriteTags("Season:Summer")))

        ' subInitiate replaces the list. A sprite with no tags matches any tags.
        rCollection.subInitiate()
        rCollection.subAddSprite(rStatic, New clsSpriteTags)
        Assert.Same(rStatic, rCollection(New clsSpriteTags("Season:Summer")))
    End Sub

    <Fact>
    Public Sub SchemaLinesHoldPixelsAndTagsAndDefineFloorReplacesOneLinesTags()
        ' Column 2 and row 1 are written as pixels 2 * 32 = 64 and 1 * 32 = 32, and the tags
        ' follow after another delimiter.
        Assert.Equal("5|64|32|Season:Winter", clsData.fncCreateSchemaLine("5", 2, 1, New ArrayList From {"Season:Winter"}))
        Assert.Equal({"5", "64", "32"}, clsData.fnReadSchemaLine("5|64|32").Cast(Of String))

        ClearFiles()
        Directory.CreateDirectory("Blueprints/StaticTiles/t")
        File.WriteAllLines("Blueprints/StaticTiles/t/t.scm", {"1|0|0|Old:1", "12|32|0|Old:12", "2|64|32"})
        ' Only the line whose ID is exactly "1" gets the new tags. Line "12" shares the leading
        ' digit but is left alone, as is the tagless line.
        clsData.fncDefineFloor("1", "t", New ArrayList From {"New:1"})
        Assert.Equal({"1|0|0|New:1", "12|32|0|Old:12", "2|64|32"}, File.ReadAllLines("Blueprints/StaticTiles/t/t.scm"))
    End Sub

    <Fact>
    Public Sub IDCountersCountUpEachOnItsOwn()
        ClearFiles()
        Start()
        Assert.Equal("1", clsData.GetNewEntityID())
        Assert.Equal("2", clsData.GetNewEntityID())
        ' Dynamic blueprint IDs have their own counter, so the next entity ID is still 3.
        Assert.Equal("1", clsData.GetNewDynamicFloorBPID())
        Assert.Equal("3", clsData.GetNewEntityID())
    End Sub

    <Fact>
    Public Sub SavedConnectionIsMadeWhicheverEntityLoadsFirst()
        ClearFiles()
        Start()
        RegisterGrassBlueprint()
        Dim rAllEntities As Dictionary(Of String, clsEntity) = clsEntities.Singleton.Collection_AllEntityInstances

        ' The other end is there: connected at once.
        Dim rFirst As clsGrass = LoadGrass("1", "0")
        rAllEntities.Add(rFirst.ID, rFirst)
        Dim rSecond As clsGrass = LoadGrass("2", "0", "2|IsOn|1")
        Assert.Same(rFirst, CType(rSecond.PhysicalConnectionCollection.gCollection(0), clsPhysicalConnection).fncTheOther(rSecond))

        ' The other end comes later: the link waits in the queue until it reports.
        Dim rThird As clsGrass = LoadGrass("3", "0", "3|IsOn|4")
        rAllEntities.Add(rThird.ID, rThird)
        ' The other end, 4, is not loaded yet, so the link is queued and no connection collection
        ' exists. Start gives each test an empty queue.
        Assert.Null(rThird.PhysicalConnectionCollection)
        Dim rFourth As clsGrass = LoadGrass("4", "0")
        rAllEntities.Add(rFourth.ID, rFourth)
        ' Reporting entity 4 to the queue completes the link waiting for it.
        clsPhysicalConnectionCollection.subReportToQue(rFourth)
        Assert.Same(rFourth, CType(rThird.PhysicalConnectionCollection.gCollection.Cast(Of Object).Single(), clsPhysicalConnection).fncTheOther(rThird))
    End Sub

    <Fact>
    Public Sub AddFloorPutsTheFloorAtItsSavedOrderOrOnTop()
        Dim rSlot As New clsMapSlot(0, 0)
        Dim rA As New clsFloor, rB As New clsFloor, rC As New clsFloor, rD As New clsFloor
        ' Trace: A goes on top, giving [A]. "5" is more than 1, so B goes on top: [A, B]. "1"
        ' inserts C at index 0: [C, A, B]. "3" inserts D at index 2: [C, A, D, B].
        rSlot.AddFloor(rA, Nothing)
        rSlot.AddFloor(rB, "5")
        rSlot.AddFloor(rC, "1")
        rSlot.AddFloor(rD, "3")
        Assert.Equal({rC, rA, rD, rB}, rSlot.ListOfFloors)
        Assert.Same(rB, rSlot.TopMostFloorInstance)
    End Sub

    <Fact>
    Public Sub DeletingTheTopFloorOrReloadingKeepsTheFloorsInTheirNumericIDOrder()
        ClearFiles()
        Start()
        ImportSixColours()
        ' With the counter at 8, the ten floors get IDs 9 to 18. The IDs cross from one digit to
        ' two, so ordering them as text ("10" before "9") would fail.
        File.WriteAllText("Save/ID.ctr", "8")
        For rFloor = 1 To 10
            ClickPalette(Editor.pcbStaticTiles, (rFloor - 1) Mod 6 + 1)
            ClickSlot(15, 15)
        Next

        ' The right-click deletes floor 18. Floor 17 is the ninth placed, and its tile (9 - 1) Mod
        ' 6 + 1 = 3 is blue.
        ClickSlot(15, 15, MouseButtons.Right)
        Dim rIDs As String() = {"9", "10", "11", "12", "13", "14", "15", "16", "17"}
        Assert.Equal(rIDs, clsEntities.Singleton.Map(15, 15).ListOfFloors.Select(Function(f) f.ID))
        Assert.Equal(Color.Blue.ToArgb, ViewColour(15, 15))
        ' The floor files are read in no set order, and come back in the same order.
        Start()
        Assert.Equal(rIDs, clsEntities.Singleton.Map(15, 15).ListOfFloors.Select(Function(f) f.ID))
    End Sub

    <Fact>
    Public Sub ReloadKeepsTheEntitiesOnAFloorInTheOrderTheyWerePlaced()
        ClearFiles()
        Start()
        ImportSixColours()
        ' Four grass blueprints are created, so the four grasses placed on floor 1 get entity IDs
        ' 2 to 5.
        For rGrass = 1 To 4
            CreateGrass()
        Next
        ClickPalette(Editor.pcbStaticTiles, 1)
        ClickSlot(15, 15)
        For rGrass = 1 To 4
            ClickPalette(Editor.pcbDynamicTiles, rGrass)
            ClickSlot(15, 15)
        Next

        Start()
        Dim rFloor As clsFloor = clsEntities.Singleton.Map(15, 15).TopMostFloorInstance
        Assert.Equal({"2", "3", "4", "5"}, rFloor.PhysicalConnectionCollection.gCollection.Cast(Of clsPhysicalConnection).Select(Function(c) c.fncTheOther(rFloor).ID))
    End Sub

    <Fact>
    Public Sub EmptyPaletteCellOfASmallerTilesetSelectsNoTile()
        ClearFiles()
        Start()
        ImportSixColours()
        Using rPicture As New Bitmap(64, 32)
            rPicture.Save("two.png", Imaging.ImageFormat.Png)
        End Using
        ' Tileset "two" is 64 x 32, which gives only two tiles. Palette cell 3 is empty and must
        ' select nothing.
        clsEntities.Singleton.subImportNewTiles(Path.GetFullPath("two.png"), "two")
        Editor.subInitiateCombobox()
        Editor.cmbTileSetName.SelectedItem = "two"

        ClickPalette(Editor.pcbStaticTiles, 3)
        Assert.Null(Editor.gTileThatIsClicked)
    End Sub

    <Fact>
    Public Sub MapHoldsSlots0To49AndNothingOutside()
        Dim rMap As New clsMap
        ' Valid coordinates run from 0 to 49 inclusive on each axis. -1 and 50 on either axis give
        ' Nothing.
        rMap.subInitiate(Nothing)
        Assert.Equal(3, rMap(3, 7).HorizontalID)
        Assert.Equal(7, rMap(3, 7).VerticalID)
        Assert.NotNull(rMap(49, 49))
        Assert.Null(rMap(-1, 0))
        Assert.Null(rMap(0, -1))
        Assert.Null(rMap(50, 0))
        Assert.Null(rMap(0, 50))
    End Sub
End Class
