''' <summary>
''' One test a job, through the program as its start joins it.
''' </summary>
Public Class JobTests

    <Fact>
    Public Sub StartWithoutWorldIsInTutorialStage0AndWithTilesetDrawsTheView()
        ' ClearFiles deletes the Blueprints and Save folders beside the program, so this Start
        ' finds no world and opens in tutorial stage 0, where only importing a tileset is offered.
        ClearFiles()
        Dim rMain As frmMain = Start()
        Assert.Equal(0, rMain.bTutorialStage)
        Assert.True(rMain.lblTutorial.Visible)
        Assert.False(rMain.tsmiShowMapEditor.Enabled)
        Assert.True(rMain.tsmiImportTileset.Enabled)

        ' Start is called again after the import so the program reads the new files from scratch;
        ' with a tileset present it skips the tutorial (stage -1) and draws the map view.
        ImportSixColours()
        rMain = Start()
        Assert.Equal(-1, rMain.bTutorialStage)
        Assert.False(rMain.lblTutorial.Visible)
        ' The grid's top-left corner.
        Assert.Equal(Color.Black.ToArgb, CType(rMain.pcbScreen1.BackgroundImage, Bitmap).GetPixel(32, 32).ToArgb)
    End Sub

    <Fact>
    Public Sub ImportTilesetMakesSixFloorBlueprintsInThePicturesOrder()
        ClearFiles()
        Start()
        ImportSixColours()

        ' The static blueprints are keyed by tileset name, then by tile ID; the 96 x 64 picture
        ' cut into 32-pixel tiles gives 3 columns and 2 rows, numbered left to right, then down.
        Dim rBlueprints As Dictionary(Of String, clsEntityBP) = clsEntities.Singleton.Collection_StaticEntityBP("six")
        Assert.Equal({"1", "2", "3", "4", "5", "6"}, rBlueprints.Keys.ToArray())
        Assert.All(rBlueprints.Values, Sub(bp) Assert.IsType(Of clsFloorBP)(bp))
        Assert.Equal(3, clsEntities.Singleton.GetAmountOfHorizontalTilesInTileSet("six"))
        ' Tile 4 is the first tile of the second row, the square at x 0..31 and y 32..63, which
        ' ImportSixColours filled with SixColours(3), yellow.
        Assert.Equal(Color.Yellow.ToArgb, rBlueprints("4").GetStaticSprite.Image.GetPixel(5, 5).ToArgb)
        Assert.Equal({"six"}, Editor.cmbTileSetName.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub DrawFloorSavesItWithItsSlotAndDrawsIt()
        ClearFiles()
        Start()
        ImportSixColours()
        ' Palette tile 3 is clicked at x = 2 * 32 + 5 = 69 and y = 5, which is the blue tile. Slot
        ' (16, 17) is clicked at view pixel ((16 - 14) * 32 + 5, (17 - 14) * 32 + 5) = (69, 101).
        ClickPalette(Editor.pcbStaticTiles, 3)
        ClickSlot(16, 17)

        ' This is the first entity, so it gets ID 1. It is also the only floor in its slot, so its
        ' 1-based MapSlotOrder is 1.
        Assert.Equal({"ID=1", "BlueprintsTypeOrTileSetName=six", "BlueprintID=3", "MapSlotX=16", "MapSlotY=17", "MapSlotOrder=1"}, File.ReadAllLines("Save/Floor/1.flr"))
        Assert.Equal(Color.Blue.ToArgb, ViewColour(16, 17))
    End Sub

    <Fact>
    Public Sub CreateGrassSavesAndShowsADynamicTileWithFourSprites()
        ClearFiles()
        Start()
        ImportSixColours()
        CreateGrass()

        ' CreateGrass builds the tile from static tiles 2 to 5 (lime, blue, yellow and magenta),
        ' which gives four sprites. The palette shows the first of them, lime.
        Assert.True(File.Exists("Blueprints/DynamicTiles/00001_DynamicBP.bpt"))
        Dim rGrass As clsEntityBP = clsEntities.Singleton.GetDynamicEntityBP("1")
        Assert.IsType(Of clsGrassBP)(rGrass)
        Assert.Equal("Grassy", rGrass.Name)
        Assert.True(rGrass.IsDynamic)
        Assert.Equal(4, rGrass.CollectionOfSprites.List.Count)
        Assert.Equal(Color.Lime.ToArgb, CType(Editor.pcbDynamicTiles.BackgroundImage, Bitmap).GetPixel(5, 5).ToArgb)
    End Sub

    <Fact>
    Public Sub PlaceGrassOnAFloorOnceAndNotWithoutAFloor()
        PlaceGrassOnFloor()

        ' Grass 2's save file records its link to floor 1.
        Assert.Contains("Connection1=2|IsOn|1", File.ReadAllLines("Save/Entities/2.ent"))
        ' The floor's default property, given empty tags, returns the images stacked on its slot:
        ' the floor's own image and then the grass sprite, which is lime.
        Dim rImages As ArrayList = clsEntities.Singleton.Map(15, 15).TopMostFloorInstance(New clsSpriteTags)
        Assert.Equal(2, rImages.Count)
        Assert.Equal(Color.Lime.ToArgb, CType(rImages(1), Bitmap).GetPixel(5, 5).ToArgb)
        Assert.Equal(Color.Lime.ToArgb, ViewColour(15, 15))

        ' A second grass on the same floor and a grass on slot (16, 15), which has no floor, must
        ' both be refused, so only 2.ent stays in Save/Entities.
        ClickSlot(15, 15)
        ClickSlot(16, 15)
        Assert.Single(Directory.GetFiles("Save/Entities"))
    End Sub

    <Fact>
    Public Sub DaysPassOnePerTickAndGrassGrows()
        PlaceGrassOnFloor()
        Dim rMain As frmMain = clsUserInterface.Singleton.gMainForm
        Dim rStart As Date = clsEntities.Singleton.DateOfGame
        ' The day buttons show once the tutorial is clicked away.
        Click(rMain.lblTutorial)

        ' The button only queues a day; the date moves when the engine's update runs, as it would
        ' on a timer tick.
        rMain.btnAdd1Day.PerformClick()
        Assert.Equal(rStart, clsEntities.Singleton.DateOfGame)
        clsEngine.Singleton.fncUpdate()
        Assert.Equal(rStart.AddDays(1), clsEntities.Singleton.DateOfGame)
        ' Even at the most sun a day grows less than the 10 mm of a seedling.
        Assert.Equal(Color.Lime.ToArgb, ViewColour(15, 15))

        ' While the 30 queued days are still being applied, the one-day button is disabled. Each
        ' update applies one day, so the date ends 1 + 30 = 31 days on.
        rMain.btnAdd30Days.PerformClick()
        Assert.False(rMain.btnAdd1Day.Enabled)
        For rTick = 1 To 30
            clsEngine.Singleton.fncUpdate()
        Next
        Assert.Equal(rStart.AddDays(31), clsEntities.Singleton.DateOfGame)
        Assert.True(rMain.btnAdd1Day.Enabled)
        Assert.Equal(clsEntities.Singleton.DateOfGame.ToString, rMain.lblDate.Text)
        Assert.Equal("Season: " & clsEntities.Singleton.CurrentSeason, rMain.lblSeason.Text)
        Assert.Contains(Format(clsEntities.Singleton.GetTodaysInsolation, "0.00"), rMain.lblInsolation.Text)
        ' Even at the least sun 31 days grow more than the 10 mm of a seedling.
        Dim rGrown As Integer = ViewColour(15, 15)
        ' Any of the three grass sprites after the seedling one may show, depending on the
        ' insolation of the days that passed.
        Assert.Contains(rGrown, {Color.Blue.ToArgb, Color.Yellow.ToArgb, Color.Magenta.ToArgb})
        ' The grass keeps its height after a restart.
        Start()
        Assert.Equal(rGrown, ViewColour(15, 15))
    End Sub

    <Fact>
    Public Sub RightClickDeletesTheEntitiesOnTheTopFloorThenTheFloor()
        PlaceGrassOnFloor()

        ' The first right-click uses DeleteTopMostFloorOrAllEntitiesOnIt. The floor carries grass,
        ' so only the grass goes, and the red floor shows again.
        ClickSlot(15, 15, MouseButtons.Right)
        Assert.Empty(Directory.GetFiles("Save/Entities"))
        ' The next day does not save the deleted grass again.
        clsEntities.Singleton.subAddDaysToDate(1)
        clsEngine.Singleton.fncUpdate()
        Assert.Empty(Directory.GetFiles("Save/Entities"))
        Assert.True(File.Exists("Save/Floor/1.flr"))
        Assert.Equal(Color.Red.ToArgb, ViewColour(15, 15))

        ' With no entities left on it, the second right-click deletes the floor itself. The slot
        ' becomes empty and its view pixel reads 0.
        ClickSlot(15, 15, MouseButtons.Right)
        Assert.False(File.Exists("Save/Floor/1.flr"))
        Assert.Equal(0, clsEntities.Singleton.Map(15, 15).GetFloorsCount)
        Assert.Equal(0, ViewColour(15, 15))
    End Sub

    <Fact>
    Public Sub ReloadBringsBackWhatWasSaved()
        ' Started in another working directory, the program keeps its files beside Main.exe all the
        ' same; a floor whose tileset is gone is skipped with a message.
        WorkingDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Try
            PlaceGrassOnFloor()
            ' This floor points at a tileset named "gone", which was never imported. Loading must
            ' skip it, and Answering must see exactly one modal box.
            File.WriteAllLines(Path.Combine(ProgramFolder, "Save/Floor/9.flr"), {"ID=9", "BlueprintsTypeOrTileSetName=gone", "BlueprintID=1", "MapSlotX=16", "MapSlotY=15", "MapSlotOrder=1"})
            Assert.Single(Answering(Sub() Start()))
        Finally
            ' The working directory is reset so that later tests start in Main.exe's folder again.
            WorkingDirectory = Nothing
        End Try
        Assert.Equal(0, clsEntities.Singleton.Map(16, 15).GetFloorsCount)

        Assert.Equal({"six"}, clsEntities.Singleton.GetAllTileSetNames.Cast(Of String))
        Assert.Equal(4, clsEntities.Singleton.GetDynamicEntityBP("1").CollectionOfSprites.List.Count)
        Dim rFloor As clsFloor = clsEntities.Singleton.Map(15, 15).TopMostFloorInstance
        Assert.Equal("1", rFloor.ID)
        ' The floor holds a single connection; fncTheOther gives the entity at its far end, which
        ' must be grass 2.
        Dim rGrass As clsEntity = CType(rFloor.PhysicalConnectionCollection.gCollection.Cast(Of clsPhysicalConnection).Single(), clsPhysicalConnection).fncTheOther(rFloor)
        Assert.IsType(Of clsGrass)(rGrass)
        Assert.Equal("2", rGrass.ID)
        Assert.Equal(Color.Lime.ToArgb, ViewColour(15, 15))
    End Sub

    Private Function Press(bvKey As Keys) As Boolean
        Dim rKey As New KeyEventArgs(bvKey)
        ' OnKeyDown is protected, so it is called through reflection. Handled tells whether the
        ' key press moved the view.
        GetType(Form).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(clsUserInterface.Singleton.gMainForm, {rKey})
        Return rKey.Handled
    End Function

    ''' <summary>
    ''' Each of bvSteps presses scrolls the view; the next one, at the map's edge, does not.
    ''' </summary>
    Private Sub ScrollToTheEdge(bvKey As Keys, bvSteps As Integer)
        For rStep = 1 To bvSteps
            Assert.True(Press(bvKey))
        Next
        Assert.False(Press(bvKey))
    End Sub

    <Fact>
    Public Sub WASDScrollStopsAtTheEdgesAndBeforeABlockedSlot()
        ClearFiles()
        Start()
        ImportSixColours()
        ' Tile 1's blueprint is rewritten as impassable, and Start reloads it.
        File.WriteAllText("Blueprints/StaticTiles/six/00001_six.bpt", File.ReadAllText("Blueprints/StaticTiles/six/00001_six.bpt").Replace("IsPassable=1", "IsPassable=0"))
        Start()
        ClickPalette(Editor.pcbStaticTiles, 1)
        ' The guy stands on slot (22, 22).
        ClickSlot(23, 22)

        ' The blocked red floor at (23, 22) sits right of the guy at (22, 22), so D does nothing.
        ' After one S the guy is on row 23, and the floor now shows one row up.
        Assert.False(Press(Keys.D))
        Assert.True(Press(Keys.S))
        Assert.Equal(Color.Red.ToArgb, ViewColour(23, 21))
        ' From x 22, 22 presses reach column 0, and 49 presses reach column 49. Row 23 is clear of
        ' the blocked slot on row 22. From y 23, 26 presses reach row 49, and 49 presses bring it
        ' back to row 0.
        ScrollToTheEdge(Keys.A, 22)
        ScrollToTheEdge(Keys.D, 49)
        ScrollToTheEdge(Keys.S, 26)
        ScrollToTheEdge(Keys.W, 49)
    End Sub

    <Fact>
    Public Sub TutorialGoesFromStage0To1To2AndHidesWhenClicked()
        ClearFiles()
        Dim rMain As frmMain = Start()
        Assert.Equal(0, rMain.bTutorialStage)

        ' Stage 1 opens frmTutorial1 and disables importing until the map editor is shown, which
        ' moves to stage 2.
        Dim rBoxes As List(Of Form) = ImportSixColours()
        Assert.IsType(Of frmTutorial1)(rBoxes(0))
        Assert.Equal(1, rMain.bTutorialStage)
        Assert.False(rMain.tsmiImportTileset.Enabled)

        rMain.tsmiShowMapEditor.PerformClick()
        Assert.True(Editor.Visible)
        Assert.Equal(2, rMain.bTutorialStage)
        Assert.True(rMain.tsmiImportTileset.Enabled)

        Click(rMain.lblTutorial)
        Assert.Equal(-1, rMain.bTutorialStage)
        Assert.False(rMain.lblTutorial.Visible)
    End Sub

    <Fact>
    Public Sub ViewImagesOfADynamicTileShowsItsFourSprites()
        ClearFiles()
        Start()
        ImportSixColours()
        CreateGrass()
        ' Right-clicking the first dynamic tile selects it for the editor's View images menu item.
        ClickPalette(Editor.pcbDynamicTiles, 1, bvButton:=MouseButtons.Right)

        ' The box shows one picture box per sprite. The third one is tile 4, yellow.
        Dim rBoxes As List(Of Form) = Answering(Sub() Editor.tsmiViewImages.PerformClick())
        Dim rImages As Control.ControlCollection = CType(rBoxes.Single(), frmDynamicImages).FlowLayoutPanel1.Controls
        Assert.Equal(4, rImages.Count)
        Assert.Equal(Color.Yellow.ToArgb, CType(CType(rImages(2), PictureBox).Image, Bitmap).GetPixel(5, 5).ToArgb)
    End Sub
End Class
