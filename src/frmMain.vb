' Main game window: it draws a 15 by 15 tile view of the shared map into two off-screen bitmaps,
' scrolls that view with WASD, and turns mouse movement and clicks into floor and entity edits
' using the tile picked in the map editor form. The view origin, gFirstHorizontalTileSlotShown and
' gFirstVerticalTileSlotShown, is the state everything shares: drawing, grid labels, hover lookup
' and the guy's tile all add screen slot indices to it. subInitialize has to run before Load
' fires, since Load calls subDrawScreen, which uses the buffers and map it sets up. subSetTutorial
' runs a staged tutorial that hides or enables controls as the user imports a tileset and opens
' the editor.
Imports System.Drawing.Imaging


Public Class frmMain

#Region "Variables"
    ''' <summary>
    ''' Map cached from clsEntities in subInitialize; drawing and hover lookups read this copy,
    ''' while the key handler reads clsEntities.Singleton.Map directly.
    ''' </summary>
    Private gMap As clsMap
    ''' <summary>
    ''' The background buffer holds tiles, grid and labels and becomes the picture box's
    ''' BackgroundImage. The foreground buffer holds only the hover rectangle and becomes its Image,
    ''' so the highlight can move without redrawing any tile.
    ''' </summary>
    Private BackBufferImageForBackground As Bitmap
    Private BackBufferGraphicForBackGround As Graphics
    Private BackBufferImageForForeground As Bitmap
    Private BackBufferGraphicForForeGround As Graphics
    Private Const cGuyWidth As Integer = 32
    ''' <summary>
    ''' Tile edge in pixels; it is also the width of the label margin, so screen slot n starts at
    ''' pixel cTileSize + n * cTileSize.
    ''' </summary>
    Private Const cTileSize As Integer = 32
    Private Const cGuyHeight As Integer = 32
    Private Const cMovementSpeed As Integer = 1
    ''' <summary>
    ''' Map coordinates of the top-left tile in view; the view covers this value to this value + 14
    ''' on each axis and may run past the 0..49 map edges.
    ''' </summary>
    Private gFirstHorizontalTileSlotShown As Integer
    Private gFirstVerticalTileSlotShown As Integer
    ''' <summary>
    ''' Hovered screen slot, counted from 1 because slot 0 is the label margin.
    ''' </summary>
    Private gHorizontalNumberOfTileThatMouseIsHooveringOver As Integer
    Private gVerticalNumberOfTileThatMouseIsHooveringOver As Integer
    ''' <summary>
    ''' Hovered map slot, Nothing over the margin or an empty slot; the click handlers act on it, so
    ''' a click uses the slot found on the latest mouse move.
    ''' </summary>
    Private gTileThatMouseIsHooveringOver As clsMapSlot
    Private gPenForNoSelectedTile As Pen = Pens.Yellow
    ''' <summary>
    ''' Screen slot of the guy on each axis; he stays at slot 7 while the view scrolls, so his map
    ''' tile is origin + 7 (computed that way in subInitialize and KeyDown).
    ''' </summary>
    Private Const cGuyHorizontalOffset As Integer = 7
    Private Const cGuyVerticalOffset As Integer = 7
    ''' <summary>
    ''' Set in subInitialize to 7 * 32 = 224 on each axis.
    ''' </summary>
    Private gGuyHorizontalPixelLocation As Integer
    Private gGuyVerticalPixelLocation As Integer
    Private gGuyHorizontalTileLocation As Integer
    Private gGuyVerticalTileLocation As Integer
    ''' <summary>
    ''' Current tutorial stage; the import menu steps the tutorial only while this is 0, and
    ''' subSetTutorial stores it as a whole number.
    ''' </summary>
    Public bTutorialStage As Int32
#End Region

#Region "Properties"
    ''' <summary>
    ''' Holds only constants: 0 for no movement and 1 to 4 for up, down, left and right.
    ''' </summary>
    Public Structure strDirection
        Const cNoMovement As Integer = 0
        Const cUp As Integer = 1
        Const cDown As Integer = 2
        Const cLeft As Integer = 3
        Const cRight As Integer = 4
    End Structure

    'Gets a reference to the currently selected tile in the editor
    Private ReadOnly Property gSelectedTileInMapEditor As clsEntityBP
        Get
            ' Read from the editor form on every access, so each use within one click sees the
            ' editor's current selection; the click code treats Nothing as no selection.
            Return clsUserInterface.Singleton.gMapEditorForm.gTileThatIsClicked
        End Get
    End Property

    Private _IsEnabled As Boolean
    Public Property IsEnabled() As Boolean
        Get
            Return _IsEnabled
        End Get
        Set(ByVal value As Boolean)
            ' Both day buttons follow this flag together.
            If value = True Then
                btnAdd1Day.Enabled = True
                btnAdd30Days.Enabled = True
            Else
                btnAdd1Day.Enabled = False
                btnAdd30Days.Enabled = False
            End If
            _IsEnabled = value
        End Set
    End Property

#End Region

#Region "Subs/functions"

    Private Sub pcbScreen1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pcbScreen1.MouseClick

        Call subMouseClick(e)

    End Sub

    Private Sub pcbScreen1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pcbScreen1.MouseMove
        ' Screen slot under the cursor, with the label margin counted as 0. For example, e.Y = 3 *
        ' cTileSize + 5 gives 3.
        gVerticalNumberOfTileThatMouseIsHooveringOver = CInt(Math.Floor(e.Y / cTileSize))
        ' Both axes use the same tile size because tiles are square.
        gHorizontalNumberOfTileThatMouseIsHooveringOver = CInt(Math.Floor(e.X / cTileSize))
        ' Index 0 is the label margin, not a map slot, so no slot is hovered there.
        If gVerticalNumberOfTileThatMouseIsHooveringOver <= 0 OrElse gHorizontalNumberOfTileThatMouseIsHooveringOver <= 0 Then
            gTileThatMouseIsHooveringOver = Nothing
            Exit Sub
        End If
        ' Pixel values are reported relative to the grid's top-left corner, so the label margin is
        ' subtracted.
        Call subDisplayMouseLocation(e.X - cTileSize, e.Y - cTileSize, gHorizontalNumberOfTileThatMouseIsHooveringOver, gVerticalNumberOfTileThatMouseIsHooveringOver)


        ' Screen slot 1 is the first map column in view, hence the -1: with origin 15 and e.X =
        ' 70, slot 2 maps to column 16.
        gTileThatMouseIsHooveringOver = gMap(gFirstHorizontalTileSlotShown + gHorizontalNumberOfTileThatMouseIsHooveringOver - 1, gFirstVerticalTileSlotShown + gVerticalNumberOfTileThatMouseIsHooveringOver - 1)
        If gTileThatMouseIsHooveringOver IsNot Nothing Then
            ' The rectangle is drawn only when a slot exists; over an empty slot the previous
            ' highlight stays and only the title text changes.
            Call fncDrawRectangle(gPenForNoSelectedTile, gHorizontalNumberOfTileThatMouseIsHooveringOver, gVerticalNumberOfTileThatMouseIsHooveringOver)
        Else
            Me.Text = "No tile selected"

        End If
        ' Routed through the click handler as well, so holding a button while moving keeps drawing
        ' or deleting, on the slot now under the cursor.
        Call subMouseClick(e)

    End Sub

    Private Sub btnAdd1Day_Click(sender As Object, e As EventArgs) Handles btnAdd1Day.Click
        Call clsEntities.Singleton.subAddDaysToDate(1)

    End Sub

    Private Sub btnAdd30Days_Click(sender As Object, e As EventArgs) Handles btnAdd30Days.Click

        ' The buttons are turned off before the 30 days are added; nothing in this handler turns
        ' them back on.
        IsEnabled = False
        clsEntities.Singleton.subAddDaysToDate(30)

    End Sub

    Private Sub tsmiImportTileset_Click(sender As Object, e As EventArgs) Handles tsmiImportTileset.Click

        ' At stage 0 the modal first tutorial window opens before the file dialog; False keeps the
        ' stored stage at 0, so a cancelled import leaves the tutorial where it was.
        If bTutorialStage = 0 Then
            subSetTutorial(0.5, False)
        End If

        Dim OFD As New OpenFileDialog
        OFD.ShowDialog()

        Dim Path As String = OFD.FileName
        ' FileName stays empty when the dialog is cancelled.
        If Path <> "" Then
            ' fncIsImage shows its own message on failure, so there is no Else here.
            If fncIsImage(Path) Then

                Dim DefaultName As String = clsData.fncGetFileNameWithoutExtension(Path)
                Dim NewName As String = InputBox("Select a name for the tilset", "Tileset name", DefaultName)
                ' InputBox returns an empty string on Cancel, so the import stops without
                ' importing or advancing the tutorial.
                If NewName = "" Then
                    Exit Sub
                End If

                clsEntities.Singleton.subImportNewTiles(Path, NewName)
                ' The editor's combobox is rebuilt so the new tileset can be picked there.
                clsUserInterface.Singleton.gMapEditorForm.subInitiateCombobox()

                MsgBox("Tileset """ & NewName & """ imported.")

                If bTutorialStage = 0 Then
                    ' Stage 1 is reached only after a successful import made from stage 0.
                    subSetTutorial(1, True)
                End If

            End If
        Else
            MsgBox("No tileset was selected")
        End If
    End Sub

    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        Call subDrawScreen()


    End Sub
    ''' <summary>
    ''' Each WASD key tests the map tile next to the guy and, if it is not blocked, shifts the view
    ''' origin by one, so the map scrolls under the fixed guy. At the 0 and 49 edges the handler
    ''' exits before the neighbour is read, which keeps the index inside the map. A blocked tile
    ''' leaves e.Handled False, so nothing is redrawn.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.W
                If gGuyVerticalTileLocation = 0 Then

                    Exit Sub
                ElseIf Not clsEntities.Singleton.Map(gGuyHorizontalTileLocation, gGuyVerticalTileLocation - 1).fncIsBlocked Then
                    gFirstVerticalTileSlotShown -= 1
                    e.Handled = True
                End If


            Case Keys.S
                If gGuyVerticalTileLocation = 49 Then

                    Exit Sub
                ElseIf Not clsEntities.Singleton.Map(gGuyHorizontalTileLocation, gGuyVerticalTileLocation + 1).fncIsBlocked Then
                    gFirstVerticalTileSlotShown += 1
                    e.Handled = True
                End If


            Case Keys.A
                If gGuyHorizontalTileLocation = 0 Then

                    Exit Sub
                Else
                    If Not clsEntities.Singleton.Map(gGuyHorizontalTileLocation - 1, gGuyVerticalTileLocation).fncIsBlocked Then
                        gFirstHorizontalTileSlotShown -= 1
                        e.Handled = True
                    End If
                End If


            Case Keys.D
                If gGuyHorizontalTileLocation = 49 Then

                    Exit Sub
                ElseIf Not clsEntities.Singleton.Map(gGuyHorizontalTileLocation + 1, gGuyVerticalTileLocation).fncIsBlocked Then
                    gFirstHorizontalTileSlotShown += 1
                    e.Handled = True
                End If


        End Select
        ' The guy's tile is recomputed from the new origin; for example W moving the origin from
        ' 15 to 14 moves him from row 22 to row 21.
        If e.Handled Then
            gGuyHorizontalTileLocation = gFirstHorizontalTileSlotShown + cGuyHorizontalOffset
            gGuyVerticalTileLocation = gFirstVerticalTileSlotShown + cGuyVerticalOffset
            Call subDrawScreen()
        End If

    End Sub

    Private Sub tsmiShowMapEditor_Click(sender As Object, e As EventArgs) Handles tsmiShowMapEditor.Click

        ' Show is called on every menu use; the form instance belongs to clsUserInterface.
        clsUserInterface.Singleton.gMapEditorForm.Show()

        ' Stage 2 is stored on every menu use, but it only changes the label text, so a hidden
        ' tutorial stays hidden.
        Call subSetTutorial(2, True)

    End Sub

    Private Sub lblTutorial_Click(sender As Object, e As EventArgs) Handles lblTutorial.Click
        ' Clicking the tutorial text hides it and restores all status controls and menus.
        Call subSetTutorial(-1, True)
    End Sub
#End Region

    ''' <summary>
    ''' Sets the starting view so the guy stands on map tile 22, 22 (15 + 7), creates both buffers
    ''' at the picture box's current size, caches the map and picks the tutorial stage: 0 when no
    ''' tileset exists yet, hidden otherwise.
    ''' </summary>
    Public Sub subInitialize(ByVal bvUserInterfaceMain As clsUserInterface)
        lblDate.Text = clsEntities.Singleton.DateOfGame.ToString

        gFirstVerticalTileSlotShown = 15
        gFirstHorizontalTileSlotShown = 15

        gGuyHorizontalPixelLocation = cGuyHorizontalOffset * cGuyWidth
        gGuyVerticalPixelLocation = cGuyVerticalOffset * cGuyHeight

        gGuyHorizontalTileLocation = gFirstHorizontalTileSlotShown + cGuyHorizontalOffset
        gGuyVerticalTileLocation = gFirstVerticalTileSlotShown + cGuyVerticalOffset

        'Creates the buffer screens
        BackBufferImageForBackground = New Bitmap(pcbScreen1.Width, pcbScreen1.Height, PixelFormat.Format32bppArgb)
        BackBufferGraphicForBackGround = Graphics.FromImage(BackBufferImageForBackground)

        ' 32bpp ARGB lets Clear(Color.Transparent) leave see-through pixels, so the foreground
        ' highlight image can sit over the background image.
        BackBufferImageForForeground = New Bitmap(pcbScreen1.Width, pcbScreen1.Height, PixelFormat.Format32bppArgb)
        BackBufferGraphicForForeGround = Graphics.FromImage(BackBufferImageForForeground)


        gMap = clsEntities.Singleton.Map

        ' Shows zeros until the mouse first moves over the picture box.
        Call subDisplayMouseLocation(0, 0, 0, 0)

        If clsEntities.Singleton.GetAllTileSetNames.Count = 0 Then
            Me.subSetTutorial(0, True)
        Else
            Me.subSetTutorial(-1, True)
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds the whole background: clears it, draws the 15 by 15 tiles from the current origin,
    ''' refreshes the date, insolation and season labels, then draws the grid last so its lines and
    ''' numbers land on top of the tiles.
    ''' </summary>
    Public Sub subDrawScreen()

        BackBufferGraphicForBackGround.Clear(Color.Transparent)  'sets back buffer to transparent

        Dim CurrentHorizontal As Integer


        ' Slots beyond 0..49 are in view when the origin is below 0 or above 35.
        For CurrentHorizontal = 0 To 14
            'draws X one by one, inrementing variable i that tracks placement in grid

            'Inner loop controls Vertical position for current X position.
            ' Needs to go through every Y position for a given X
            For CurrentVertical = 0 To 14 'number of vertical photos

                ' With origin 15, screen slot (3, 0) reads map tile (18, 15); a Nothing slot is
                ' skipped by fncDrawTileSlot.
                Dim CurrentTileSlot As clsMapSlot = gMap(gFirstHorizontalTileSlotShown + CurrentHorizontal, gFirstVerticalTileSlotShown + CurrentVertical)
                Call fncDrawTileSlot(CurrentTileSlot, CurrentHorizontal, CurrentVertical)

            Next
        Next

        lblDate.Text = clsEntities.Singleton.DateOfGame.ToString

        Call Me.subDisplayInsolation()
        Call Me.subDisplaySeason()


        Call subDrawGrid()
        ' Assigning the buffer and calling Refresh repaints the box now rather than at the next
        ' idle paint.
        pcbScreen1.BackgroundImage = BackBufferImageForBackground
        pcbScreen1.Refresh()

    End Sub

    ''' <summary>
    ''' Floors are drawn in list order and each floor's pictures in their order, all at the same
    ''' spot, so later images cover earlier ones. The floor's indexer takes the shared values from
    ''' clsEntities, so a dynamic floor can return different pictures. Slot 3 is drawn at x = 32 + 3
    ''' * 32 = 128. The result is always True and its callers ignore it.
    ''' </summary>
    Private Function fncDrawTileSlot(ByRef brMapSlot As clsMapSlot, ByVal bvHorizontalTile As Int32, ByVal bvVerticalTile As Int32) As Boolean
        If brMapSlot IsNot Nothing Then
            For Each CurrentFloor As clsFloor In brMapSlot.ListOfFloors 'Goes through each...
                Dim ListOfPictures As ArrayList = CurrentFloor(clsEntities.Singleton.GetValues) ' 'Dynamic floor. Get the list of pictures that should be used
                For Each CurrentPicture As Image In ListOfPictures 'Draws each image in the current layer
                    Call BackBufferGraphicForBackGround.DrawImage(CurrentPicture, cTileSize + (bvHorizontalTile * cTileSize), cTileSize + (bvVerticalTile * cTileSize))
                Next
            Next

        End If
        Return True
    End Function
    ''' <summary>
    ''' Clears the whole foreground first, so only one highlight shows at a time. Screen slot n,
    ''' counted from 1, lands at x = cTileSize + (n - 1) * cTileSize = n * 32, e.g. slot 2 at 64,
    ''' the same cell fncDrawTileSlot draws as slot index 1.
    ''' </summary>
    Private Function fncDrawRectangle(ByVal bvPen As Pen, ByVal bvHorizontalTileNumber As Int32, ByVal bvVerticalTileNumber As Int32) As Boolean 'Draws the  highlight when you click
        BackBufferGraphicForForeGround.Clear(Color.Transparent)

        BackBufferGraphicForForeGround.DrawRectangle(bvPen, cTileSize + ((bvHorizontalTileNumber - 1) * cTileSize), cTileSize + ((bvVerticalTileNumber - 1) * cTileSize), cTileSize, cTileSize)

        pcbScreen1.Image = BackBufferImageForForeground

        Return True
    End Function
    ''' <summary>
    ''' Draws grid lines only over the part of the view that lies on the 0..49 map, and writes map
    ''' row numbers in the left margin and column numbers in the top margin. Each half works out the
    ''' first and last visible slot from the origin, then loops over slot boundaries, one more than
    ''' the slots, so the far edge is closed.
    ''' </summary>
    Private Sub subDrawGrid()


        Dim CurrentHorizontalTile As Int32 'the horizontal tile number. Virtual map coordinates Not visible slots
        Dim CurrentVerticalTile As Int32 'The vertical tile number Virtual map coordinates Not visible slots

        Dim LastHorizontalTile As Int32 = gFirstHorizontalTileSlotShown + 14
        Dim LastVerticalTile As Int32 = gFirstVerticalTileSlotShown + 14

        Dim FirstVisibleHorizontalIndex As Int32 'Visible slot max value 0-max
        Dim LastVisibleHorizontalIndex As Int32 'Visible slot max value min-14


        Dim FirstVisibleVerticalIndex As Int32 ''Visible slot max value min-14

        Dim LastVisibleVerticalIndex As Int32 'Visible slot max value 0-max

        'Set vertical start dot
        If gFirstVerticalTileSlotShown < 0 Then 'If the first showned tile is negative, first showned slot is higher zero
            ' Origin -3 puts map row 0 at screen slot 3, so lines start there.
            FirstVisibleVerticalIndex = gFirstVerticalTileSlotShown * -1


        Else

            FirstVisibleVerticalIndex = 0
        End If
        'Sets last vertical index
        If LastVerticalTile > 49 Then
            ' Origin 40 gives last tile 54, five past the edge, so the last visible row index is
            ' 15 - 5 - 1 = 9, covering map rows 40..49.
            LastVisibleVerticalIndex = (15 - (LastVerticalTile - 49)) + -1
        Else
            LastVisibleVerticalIndex = (14) '0 based index 
        End If

        'sets the horizontal end Dot
        If LastHorizontalTile > 49 Then
            ' This is a boundary, not a slot: with origin 40 it is 10, so horizontal lines end at
            ' x = 32 + 10 * 32 = 352, the right edge of column 49; 15 is the far edge of a full
            ' view.
            LastVisibleHorizontalIndex = (15 - (LastHorizontalTile - 49))
        Else
            LastVisibleHorizontalIndex = 15
        End If

        'Set first visible dot
        If gFirstHorizontalTileSlotShown > 0 Then
            FirstVisibleHorizontalIndex = 0
        Else
            FirstVisibleHorizontalIndex = gFirstHorizontalTileSlotShown * -1 'If the first showned tile is AT MOST Zero, first showned slot is Zero
        End If

        'Draws the horizontal lines
        For CurrentVerticalTile = FirstVisibleVerticalIndex To LastVisibleVerticalIndex + 1   '0 is the first visible vertical index based zero.
            ' Each line sits at the top of row slot CurrentVerticalTile; the extra pass at last +
            ' 1 draws the bottom edge.
            BackBufferGraphicForBackGround.DrawLine(Pens.Black, cTileSize + (FirstVisibleHorizontalIndex * cTileSize), cTileSize + (CurrentVerticalTile * cTileSize), cTileSize + (LastVisibleHorizontalIndex * cTileSize), cTileSize + (CurrentVerticalTile * cTileSize))

            ' The extra bottom boundary gets no label since no row lies below it.
            If CurrentVerticalTile <= LastVisibleVerticalIndex Then
                BackBufferGraphicForBackGround.DrawString((gFirstVerticalTileSlotShown + CurrentVerticalTile).ToString, Me.Font, Brushes.Black, 0, cTileSize + (CurrentVerticalTile * cTileSize))
            End If
        Next

        'Set vertical start dot
        If gFirstHorizontalTileSlotShown < 0 Then 'If the first showned tile is negative, first showned slot is higher zero
            FirstVisibleHorizontalIndex = gFirstHorizontalTileSlotShown * -1


        Else

            FirstVisibleHorizontalIndex = 0
        End If


        'Sets last vertical index
        If LastHorizontalTile > 49 Then
            ' From here the two Last variables swap roles: LastVisibleVerticalIndex holds the last
            ' visible column and LastVisibleHorizontalIndex the row boundary where vertical lines
            ' stop.
            LastVisibleVerticalIndex = (15 - (LastHorizontalTile - 49) + -1)
        Else
            LastVisibleVerticalIndex = (14) '0 based index 
        End If

        'sets the horizontal end Dot
        If LastVerticalTile > 49 Then
            LastVisibleHorizontalIndex = (15 - (LastVerticalTile - 49))
        Else
            LastVisibleHorizontalIndex = 15
        End If

        'Set first visible dot
        If gFirstVerticalTileSlotShown > 0 Then
            FirstVisibleVerticalIndex = 0
        Else
            FirstVisibleVerticalIndex = gFirstVerticalTileSlotShown * -1 'If the first showned tile is AT MOST Zero, first showned slot is Zero
        End If


        'draws the vertical lines
        For CurrentHorizontalTile = FirstVisibleHorizontalIndex To LastVisibleVerticalIndex + 1 'TheLast visible horizontal is index zero based... need to add 1 to the index to get the lenght
            BackBufferGraphicForBackGround.DrawLine(Pens.Black, cTileSize + (CurrentHorizontalTile * cTileSize), cTileSize + (FirstVisibleVerticalIndex * cTileSize), cTileSize + (CurrentHorizontalTile * cTileSize), cTileSize + (LastVisibleHorizontalIndex * cTileSize))
            If CurrentHorizontalTile <= LastVisibleVerticalIndex Then
                ' Column numbers go in the top margin at y = 0, aligned with each column's left
                ' edge.
                BackBufferGraphicForBackGround.DrawString((gFirstHorizontalTileSlotShown + CurrentHorizontalTile).ToString, Me.Font, Brushes.Black, cTileSize + (CurrentHorizontalTile * cTileSize), 0)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Called from both the click and move handlers; during a move with no button held, e.Button
    ''' matches no case and nothing happens. Left adds from the editor selection to the hovered
    ''' slot: a floor blueprint becomes a new floor, any other blueprint becomes an entity on the
    ''' slot's top floor. Right removes from the hovered slot. Each change redraws the whole screen.
    ''' </summary>
    Private Sub subMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)

        Select Case e.Button

            Case Windows.Forms.MouseButtons.Left ' add tile / entity

                If gSelectedTileInMapEditor IsNot Nothing Then 'if no tile is selected in the editor. Do nothing
                    Select Case gSelectedTileInMapEditor.ClassNameClean

                        Case clsFloor.AsStringClean


                            'Add a static/dynamic floor
                            'if the selected tile in the map editor is a flor tile, or a dynamic tile, create a floor
                            If gSelectedTileInMapEditor IsNot Nothing AndAlso gTileThatMouseIsHooveringOver IsNot Nothing Then

                                Call gTileThatMouseIsHooveringOver.CreateAndAddFloorBasedOnBluePrint(gSelectedTileInMapEditor)

                                Call subDrawScreen()

                            End If

                        Case Else

                            'Create an entity, dation is a floor or dynamic flor tile
                            If gTileThatMouseIsHooveringOver Is Nothing Then
                                Exit Sub
                            End If
                            ' Entities attach only to the highest floor, so a slot with no floor
                            ' gets nothing.
                            Dim TopMostFloor As clsFloor = gTileThatMouseIsHooveringOver.TopMostFloorInstance

                            'If there is no flors, exit
                            If TopMostFloor Is Nothing Then
                                Exit Sub
                            ElseIf TopMostFloor.fncIsConnectedTo(gSelectedTileInMapEditor.ID) Then 'if the floor already has this kind of entity

                                Exit Sub

                            End If

                            clsEntities.Singleton.subCreateEntityAndPlaceOnFloor(gSelectedTileInMapEditor, TopMostFloor)


                            'Redraw
                            Call subDrawScreen()

                    End Select

                End If

            Case Windows.Forms.MouseButtons.Right 'delete tile

                ' With the right button held, every mouse move repeats this, so deletion continues
                ' across slots and again on the same slot for each move event.
                If gTileThatMouseIsHooveringOver IsNot Nothing Then

                    Call gTileThatMouseIsHooveringOver.DeleteTopMostFloorOrAllEntitiesOnIt()


                    Call subDrawScreen()

                End If

        End Select

    End Sub

    Public Sub subDisplayDaysLeftToAdd(ByVal bvValue As Integer)

        ' The label shows only for positive counts; zero or below hides it, though the number is
        ' still written.
        If bvValue > 0 Then
            lblDaysLeftToAdd.Visible = True
        Else
            lblDaysLeftToAdd.Visible = False
        End If
        lblDaysLeftToAdd.Text = bvValue.ToString

    End Sub
    Public Sub subDisplayInsolation()
        ' Insolation for the current game date, shown with two decimals.
        lblInsolation.Text = "Insolation: " & Format(clsEntities.Singleton.GetInsolation(clsEntities.Singleton.DateOfGame), "0.00") & " (unit: kWh/m2/day)"
    End Sub
    Public Sub subDisplaySeason()
        lblSeason.Text = "Season: " & clsEntities.Singleton.CurrentSeason
    End Sub
    Public Sub subDisplayMouseLocation(ByVal PixelX As Integer, ByVal PixelY As Integer, ByVal TileX As Integer, ByVal TileY As Integer)
        lblMouseLocation.Text = "Mouse location in Pixels: " & PixelX & " / " & PixelY & Environment.NewLine & "Mouse location in tiles: " & TileX & " / " & TileY
        ' Refresh repaints the label straight away so it keeps up while the mouse moves.
        lblMouseLocation.Refresh()
    End Sub
    Public Sub subDisplayFrameRate(ByVal bvValue As Integer)
        lblFrameRate.Text = "FPS: " & bvValue.ToString
    End Sub


    ''' <summary>
    ''' The stage is a Single so 0.5 can open the first tutorial dialog between stages 0 and 1. It
    ''' is stored in bTutorialStage only when bvAdance is True, rounded to a whole number. Values
    ''' other than -1, 0, 0.5, 1 and 2 change nothing.
    ''' </summary>
    Public Sub subSetTutorial(ByVal bvTutorialStage As Single, ByVal bvAdance As Boolean) 'Sets the text for the tutorial string
        If bvAdance = True Then
            bTutorialStage = CInt(bvTutorialStage)
        End If

        Select Case bvTutorialStage

            Case -1

                lblTutorial.Visible = False
                ' Stage 1 turned import off; it is back on once the tutorial is hidden.
                tsmiImportTileset.Enabled = True
                lblFrameRate.Visible = True
                lblUseWASD.Visible = True
                lblMouseLocation.Visible = True
                lblInsolation.Visible = True
                lblSeason.Visible = True
                lblDate.Visible = True
                btnAdd1Day.Visible = True
                btnAdd30Days.Visible = True
                tsmiShowMapEditor.Enabled = True

            Case 0

                ' Stage 0 shows only the tutorial and hides the status labels and day buttons; the
                ' map editor menu stays off until a tileset is imported.
                lblTutorial.Visible = True
                lblFrameRate.Visible = False
                lblUseWASD.Visible = False
                lblMouseLocation.Visible = False
                lblInsolation.Visible = False
                lblSeason.Visible = False
                lblDate.Visible = False
                btnAdd1Day.Visible = False
                btnAdd30Days.Visible = False
                tsmiShowMapEditor.Enabled = False

            Case 0.5

                Dim Tutorial1 As New frmTutorial1
                ' Modal, so the import file dialog opens only after this window closes.
                Tutorial1.ShowDialog()
            Case 1
                tsmiShowMapEditor.Enabled = True
                ' Import is turned off at stage 1 so the user moves on to the map editor.
                tsmiImportTileset.Enabled = False


                lblTutorial.Text = "" & Environment.NewLine & "" & Environment.NewLine & "Well done!" & Environment.NewLine & "You have now imported a tileset, and can use it to create a map." & Environment.NewLine & "" & Environment.NewLine & "Keep in mind that the map editor will separate the image into tiles that" & Environment.NewLine & "Are 32*32 pixels. If your tilset is designed for some other measurement, " & Environment.NewLine & "the spriets won't be clipped correctly" & Environment.NewLine & "" & Environment.NewLine & "Now, open the map editor. " & Environment.NewLine & "Go to ""Menu"" -> ""Editor"" -> ""Show map editor""" & Environment.NewLine & "_" & Environment.NewLine
            Case 2
                tsmiShowMapEditor.Enabled = True
                tsmiImportTileset.Enabled = True

                lblTutorial.Text = "" & Environment.NewLine & "" & Environment.NewLine & "You can now click a tile on the edior to use it as a pen. A purple rectangle appears" & Environment.NewLine & "around the selected tile. You can then draw on the map. Right click to delete." & Environment.NewLine & "" & Environment.NewLine & "You can also create a Dynamic Tile. A Dynamic Tile is a tile that will change its" & Environment.NewLine & "image when certain conditions occur, for example when the season changes." & Environment.NewLine & "" & Environment.NewLine & "You can create one by first selecting a class, and then drag and drop tiles on the" & Environment.NewLine & "containers that appear. You can also double click to bring a tile onto the first" & Environment.NewLine & "empty container. After you have selected the images for the dynamic tile, push the" & Environment.NewLine & "button to create it. After creating it, they appaer on the top part of the map edior." & Environment.NewLine & "You can then select it as you click on the static tiles to draw them on the map." & Environment.NewLine & "After that, try have the time pass to change the season and test how the dynamic tile" & Environment.NewLine & "displays the corresponding image." & Environment.NewLine & "" & Environment.NewLine & "When you are done, click on this tutorial to have it disapear.It will reapear if you remove all the folders from the game file." & Environment.NewLine & "_" & Environment.NewLine

        End Select

    End Sub

    ''' <summary>
    ''' Tests the file by loading it: any exception, including one from a file that loads as an
    ''' image but not as a Bitmap, gives False and shows a message. Disposing at once releases the
    ''' file, which Image.FromFile keeps open while the image exists.
    ''' </summary>
    Private Function fncIsImage(ByVal bvPath As String) As Boolean
        Try
            Dim Bitmap As Bitmap = CType(Image.FromFile(bvPath), Bitmap)
            Bitmap.Dispose()

            Return True
        Catch ex As Exception
            MsgBox("The selected file was not an image.")
            Return False
        End Try

    End Function

End Class
