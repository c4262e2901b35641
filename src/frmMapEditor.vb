''' <summary>
''' Runs a tile-palette window with two picture boxes: one shows the static blueprints of the tile
''' set chosen in a combo box, the other shows every dynamic blueprint. Each draw pass lays
''' blueprints out row by row in 32-pixel cells and records them in a 100 by 100 schema. The
''' mouse-move handlers read that schema back to find the blueprint under the cursor. That hovered
''' blueprint drives the click selection, the double-click hand-off, the drag from the static
''' palette and the image viewer menu. Hover and selection frames are drawn into one transparent
''' buffer, shown as the Image of whichever palette is active, so subInitialize must run before any
''' frame is drawn.
''' </summary>
Public Class frmMapEditor

#Region " Decleration of variables "
    ''' <summary>
    ''' Transparent overlay for the hover or selection frame. Both palettes share it, but it is
    ''' sized to the static palette, so a frame only shows where it falls within that size.
    ''' </summary>
    Private BackBufferImage As Bitmap
    Private BackBufferGraphic As Graphics

    ''' <summary>
    ''' Set by both mouse-move handlers from the schema of the palette under the cursor, and Nothing
    ''' over an empty cell. Click, double-click, drag and the image viewer all act on it.
    ''' </summary>
    Private gBlueprintThatMouseIsHooveringOver As clsEntityBP

    ''' <summary>
    ''' The selected blueprint. While it is set, mouse moves leave the frame alone, so the selection
    ''' frame stays drawn. Clicking the same tile again clears it.
    ''' </summary>
    Private _TileThatIsClicked As clsEntityBP

    Public ReadOnly Property gTileThatIsClicked() As clsEntityBP
        Get
            Return _TileThatIsClicked
        End Get
    End Property

    ''' <summary>
    ''' This 2D array is not to be used as a collection since nulls will be occuring in several places. Rather it is a reference point to 
    ''' speed up calculating what tile it is we are hoover with our mouse in. But this will not be based on graphical pixels since it can be 
    ''' completely different from time to time. It will simply be a help schema to find out what tile the mouse is hoovering over.
    ''' </summary>
    ''' <remarks></remarks>
    Private gStaticTileSchema(99, 99) As clsEntityBP
    ''' <summary>
    ''' Same lookup as the static schema, for the dynamic palette.
    ''' </summary>
    Private gDynamicTileSchema(99, 99) As clsEntityBP

    ''' <summary>
    ''' Tile numbers are 1-based. A value of 0 or below means the cursor is left of or above the
    ''' first tile.
    ''' </summary>
    Private gHorizontalNumberOfTileThatMouseIsHooveringOver As Integer
    Private gVerticalNumberOfTileThatMouseIsHooveringOver As Integer

    Private gPenForDefinedTile As Pen = Pens.Red
    ''' <summary>
    ''' Outlines each cell of the static palette.
    ''' </summary>
    Private gPenForUndefinedTile As Pen = Pens.Yellow
    ''' <summary>
    ''' Frames the selected tile, while the PowderBlue pen frames the hovered one.
    ''' </summary>
    Private gPenForSelectedTile As Pen = Pens.Fuchsia
    Private gPenForRectangleFollowingMouse As Pen = Pens.PowderBlue

#End Region

#Region " Initiating and closing the form "
    Private Sub frmMapEditor_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' A user's close is cancelled and the form is only hidden, so this instance stays alive. Its
        ' selection, tile set and drawn palettes are still there when it is shown again. Any other
        ' close, such as the program's exit or a shutdown, goes ahead.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Draws both palettes when the form first loads. The row width comes from the tile set chosen
    ''' in subInitialize, and it stays 0 if none was chosen.
    ''' </summary>
    Private Sub frmMapEditor_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        subDrawStaticTiles()
        subDrawDynamicTiles()

    End Sub

#End Region

#Region " Sending blueprint to empty usercontrol "
    ''' <summary>
    ''' Hands the blueprint under the mouse to UctCreateNewDynamicTile1. The value is Nothing if the
    ''' cursor is over an empty cell.
    ''' </summary>
    Private Sub pcbStaticTiles_DoubleClick(sender As System.Object, e As System.EventArgs) Handles pcbStaticTiles.DoubleClick
        Me.UctCreateNewDynamicTile1.subSendBlueprintToFirstEmptyUserControl(gBlueprintThatMouseIsHooveringOver)
    End Sub
#End Region

#Region " Selecting tile "
    ''' <summary>
    ''' A left click over a tile toggles the selection. A new tile is selected and framed with the
    ''' selection pen, and the selected tile clicked again is deselected and framed with the hover
    ''' pen. Clicks over empty cells are ignored.
    ''' </summary>
    Private Sub pcbStaticTilePalet_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pcbStaticTiles.MouseClick
        If gBlueprintThatMouseIsHooveringOver Is Nothing Then Exit Sub

        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            If gBlueprintThatMouseIsHooveringOver IsNot _TileThatIsClicked Then
                _TileThatIsClicked = gBlueprintThatMouseIsHooveringOver

                fncDrawRectangleFollowingMouseOnStaticTiles(gPenForSelectedTile, gHorizontalNumberOfTileThatMouseIsHooveringOver, gVerticalNumberOfTileThatMouseIsHooveringOver)

            Else
                _TileThatIsClicked = Nothing

                fncDrawRectangleFollowingMouseOnStaticTiles(gPenForRectangleFollowingMouse, gHorizontalNumberOfTileThatMouseIsHooveringOver, gVerticalNumberOfTileThatMouseIsHooveringOver)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Where the left button went down on the static palette. The mouse-move handler measures drag
    ''' distance from here.
    ''' </summary>
    Private MouseDownPos As Point

    Private Sub pcbStaticTiles_MouseDown(sender As Object, e As MouseEventArgs) Handles pcbStaticTiles.MouseDown
        If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
            MouseDownPos = e.Location
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as on the static palette. A right click over a tile also opens the context menu,
    ''' and right clicks over empty cells show no menu because of the early exit.
    ''' </summary>
    Private Sub pcbDynamicTilePalet_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pcbDynamicTiles.MouseClick
        If gBlueprintThatMouseIsHooveringOver Is Nothing Then Exit Sub

        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            If gBlueprintThatMouseIsHooveringOver IsNot _TileThatIsClicked Then
                _TileThatIsClicked = gBlueprintThatMouseIsHooveringOver

                fncDrawRectangleFollowingMouseOnDynamicTiles(gPenForSelectedTile, gHorizontalNumberOfTileThatMouseIsHooveringOver, gVerticalNumberOfTileThatMouseIsHooveringOver)

            Else
                _TileThatIsClicked = Nothing

                fncDrawRectangleFollowingMouseOnDynamicTiles(gPenForRectangleFollowingMouse, gHorizontalNumberOfTileThatMouseIsHooveringOver, gVerticalNumberOfTileThatMouseIsHooveringOver)

            End If

        ElseIf e.Button = System.Windows.Forms.MouseButtons.Right Then

            cmsDynamicTile.Show(pcbDynamicTiles, e.Location)

        End If
    End Sub

#End Region

#Region " Mouse event on the tile "
    ''' <summary>
    ''' Runs on each move over the static palette. It finds the tile under the cursor, updates the
    ''' label, frame and tooltip, and starts a drag when the left button is held and has moved far
    ''' enough.
    ''' </summary>
    Private Sub pcbStaticTiles_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pcbStaticTiles.MouseMove

        ' With no selection, any frame left on the dynamic palette is removed. A selection's frame
        ' is kept wherever it is.
        If _TileThatIsClicked Is Nothing Then subClearDynamicRectangle()

        ' Example: e.X = 70 gives Floor(70 / 32) + 1 = 3, the third column, read below from schema
        ' index 2. A negative e.X, possible while the mouse is captured outside the box, gives 0
        ' or less.
        gHorizontalNumberOfTileThatMouseIsHooveringOver = CInt(Math.Floor(e.X / cTileSize) + 1)
        gVerticalNumberOfTileThatMouseIsHooveringOver = CInt(Math.Floor(e.Y / cTileSize) + 1)
        subDisplayMouseLocation(e.X, e.Y, gHorizontalNumberOfTileThatMouseIsHooveringOver, gVerticalNumberOfTileThatMouseIsHooveringOver)
        lblMouseLocation.Refresh()

        ' Numbers of 0 or below map to no tile. The schema only has indices 0 to 99, so the
        ' numbers must stay at 100 or below here.
        If gHorizontalNumberOfTileThatMouseIsHooveringOver > 0 AndAlso gVerticalNumberOfTileThatMouseIsHooveringOver > 0 Then
            gBlueprintThatMouseIsHooveringOver = gStaticTileSchema(gHorizontalNumberOfTileThatMouseIsHooveringOver - 1, gVerticalNumberOfTileThatMouseIsHooveringOver - 1)

        Else
            gBlueprintThatMouseIsHooveringOver = Nothing

        End If

        If gBlueprintThatMouseIsHooveringOver IsNot Nothing Then
            ' The hover frame only follows the mouse while nothing is selected. Otherwise the
            ' selection frame is left in place.
            If _TileThatIsClicked Is Nothing Then
                fncDrawRectangleFollowingMouseOnStaticTiles(gPenForRectangleFollowingMouse, gHorizontalNumberOfTileThatMouseIsHooveringOver, gVerticalNumberOfTileThatMouseIsHooveringOver)

            Else

            End If

            Dim bCurrentTooltipString As String = gBlueprintThatMouseIsHooveringOver.ClassNameClean

            ToolTip1.SetToolTip(pcbStaticTiles, bCurrentTooltipString)

        Else
            Me.Text = "No tile selected"

            ToolTip1.SetToolTip(pcbStaticTiles, "")
        End If

        ' The button state is tested with a mask, so the drag also starts when other buttons are
        ' held together with the left one.
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            Dim xDiff As Integer
            Dim yDiff As Integer

            xDiff = e.X - MouseDownPos.X
            yDiff = e.Y - MouseDownPos.Y

            ' The drag starts once the cursor has moved at least the system double-click size from
            ' the press point on either axis. For example, with a 4 by 4 size, a press at (10,10)
            ' and a move to (14,11) gives xDiff 4 and starts it.
            If Math.Abs(xDiff) >= SystemInformation.DoubleClickSize.Width OrElse _
                    Math.Abs(yDiff) >= SystemInformation.DoubleClickSize.Height Then
                subDoDragDrop()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same lookup as the static handler, against the dynamic schema. The label is written here in
    ''' a shorter format instead of through subDisplayMouseLocation.
    ''' </summary>
    Private Sub pcbDynamicTiles_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pcbDynamicTiles.MouseMove

        ' Clears the static palette's frame when nothing is selected.
        If _TileThatIsClicked Is Nothing Then subClearStaticRectangle()

        gHorizontalNumberOfTileThatMouseIsHooveringOver = CInt(Math.Floor(e.X / cTileSize) + 1)
        gVerticalNumberOfTileThatMouseIsHooveringOver = CInt(Math.Floor(e.Y / cTileSize) + 1)

        Me.lblMouseLocation.Text = e.X & " / " & e.Y & System.Environment.NewLine & gHorizontalNumberOfTileThatMouseIsHooveringOver & " / " & gVerticalNumberOfTileThatMouseIsHooveringOver
        lblMouseLocation.Refresh()

        If gHorizontalNumberOfTileThatMouseIsHooveringOver > 0 AndAlso gVerticalNumberOfTileThatMouseIsHooveringOver > 0 Then
            gBlueprintThatMouseIsHooveringOver = gDynamicTileSchema(gHorizontalNumberOfTileThatMouseIsHooveringOver - 1, gVerticalNumberOfTileThatMouseIsHooveringOver - 1)
        Else
            gBlueprintThatMouseIsHooveringOver = Nothing
        End If

        If gBlueprintThatMouseIsHooveringOver IsNot Nothing Then
            If _TileThatIsClicked Is Nothing Then
                fncDrawRectangleFollowingMouseOnDynamicTiles(gPenForRectangleFollowingMouse, gHorizontalNumberOfTileThatMouseIsHooveringOver, gVerticalNumberOfTileThatMouseIsHooveringOver)
            Else

            End If


            ' The tooltip shows the blueprint name and how many sprite connections it holds.
            Dim ToolTipText As String = gBlueprintThatMouseIsHooveringOver.ClassNameClean & ", " & gBlueprintThatMouseIsHooveringOver.CollectionOfSprites.List.Count & " images."

            ToolTip1.SetToolTip(pcbDynamicTiles, ToolTipText)

        Else
            Me.Text = "No tile selected"

            ToolTip1.SetToolTip(pcbDynamicTiles, "")
        End If

    End Sub

#End Region

#Region " Creating new blueprint "
    ''' <summary>
    ''' Opens a modal dialog with one 32 by 32 bordered picture box per sprite connection of the
    ''' blueprint hovered at the time of the click.
    ''' </summary>
    Private Sub tsmiViewImages_Click(sender As System.Object, e As System.EventArgs) Handles tsmiViewImages.Click
        Dim DynamicImagesForm As New frmDynamicImages
        DynamicImagesForm.subInitiate()

        For Each connection As clsBlueprintConnectionToSprite In gBlueprintThatMouseIsHooveringOver.CollectionOfSprites.List
            Dim pic As New PictureBox
            pic.Image = connection.Sprite.Image
            pic.Width = cTileSize
            pic.Height = cTileSize
            pic.BorderStyle = BorderStyle.FixedSingle
            DynamicImagesForm.FlowLayoutPanel1.Controls.Add(pic)
        Next

        DynamicImagesForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Any change of the season choice redraws the static palette, whose drawing picks the sprite
    ''' by this index.
    ''' </summary>
    Private Sub cmbShowSeason_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbShowSeason.SelectedIndexChanged
        subDrawStaticTiles()
    End Sub

    ''' <summary>
    ''' The new tile set sets the row width used by both draw passes, but only the static palette is
    ''' redrawn here.
    ''' </summary>
    Private Sub cmbTileSetName_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbTileSetName.SelectedIndexChanged
        gMaxAmountOfTilesToDrawHorizontally = clsEntities.Singleton.GetAmountOfHorizontalTilesInTileSet(gTileSetName)
        subDrawStaticTiles()
    End Sub

    ''' <summary>
    ''' Tiles per row. With a width of 4, the fifth blueprint moves to PosX 1, PosY 2, which is
    ''' schema cell (0, 1) and pixel (0, 32).
    ''' </summary>
    Private gMaxAmountOfTilesToDrawHorizontally As Integer
    ''' <summary>
    ''' The width and the height of a tile in pixels.
    ''' </summary>
    Private Const cTileSize As Int32 = 32

    ''' <summary>
    ''' Nothing when no tile set is selected, and subDrawStaticTiles then draws an empty palette.
    ''' </summary>
    Private ReadOnly Property gTileSetName As String
        Get
            If cmbTileSetName.SelectedItem Is Nothing Then Return Nothing
            Return cmbTileSetName.SelectedItem.ToString
        End Get
    End Property

#End Region

#Region " Creating tilepalet"
    ''' <summary>
    ''' Must run before any frame is drawn, because the overlay buffer and its graphics are made
    ''' here. On the first call, selecting the first tile set fires its handler while the season box
    ''' is still empty, so each cell gets the empty sprite. Selecting "Show all" afterwards redraws
    ''' it with the real sprites.
    ''' </summary>
    Public Sub subInitialize()
        BackBufferImage = New System.Drawing.Bitmap(pcbStaticTiles.Width, pcbStaticTiles.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        BackBufferGraphic = System.Drawing.Graphics.FromImage(BackBufferImage)
        subInitiateCombobox()
        cmbShowSeason.Items.Add("Show all")
        cmbShowSeason.SelectedIndex = 0
        Me.TopLevel = True

        UctCreateNewDynamicTile1.subInitiate()


    End Sub

    ''' <summary>
    ''' Lays out each dynamic blueprint with its static sprite, using the current tile set's row
    ''' width, and draws no cell outlines. The old background is disposed and the schema emptied
    ''' first, so no stale tile remains.
    ''' </summary>
    Public Sub subDrawDynamicTiles()
        Dim PosX As Integer = 0
        ' PosX starts at 0 and is raised before use. With a row width of at least 1, the first
        ' item lands at PosX 1, PosY 1, which is schema cell (0, 0).
        Dim PosY As Integer = 1

        Me.pcbDynamicTiles.BackgroundImage?.Dispose()
        Me.pcbDynamicTiles.BackgroundImage = New Bitmap(pcbDynamicTiles.Width, pcbDynamicTiles.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        ReDim gDynamicTileSchema(99, 99)

        For Each item As clsEntityBP In clsEntities.Singleton.Collection_DynamicEntityBP.Values
            PosX += 1

            ' If we are in a new row then reset PosX
            If PosX > Me.gMaxAmountOfTilesToDrawHorizontally Then
                PosX = 1
                PosY += 1
            End If

            ' Records the blueprint at its 0-based column and row so the mouse-move handler can
            ' find it again.
            gDynamicTileSchema(PosX - 1, PosY - 1) = item

            Dim PixelX As Integer = (PosX - 1) * cTileSize
            Dim PixelY As Integer = (PosY - 1) * cTileSize

            Dim TileImage As System.Drawing.Bitmap = item.GetStaticSprite.Image
            ' A fresh Graphics is made on the background for each tile and disposed straight after
            ' drawing.
            Dim TileGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Me.pcbDynamicTiles.BackgroundImage)
            TileGraphics.DrawImage(TileImage, PixelX, PixelY)
            TileGraphics.Dispose()
        Next

        pcbDynamicTiles.Refresh()
    End Sub
    ''' <summary>
    ''' Redraws the static palette from the selected tile set's blueprints in the same row layout as
    ''' the dynamic palette, outlining each cell with the undefined-tile pen.
    ''' </summary>
    Private Sub subDrawStaticTiles()
        Dim PosX As Integer = 0
        Dim PosY As Integer = 1

        ' The background and the schema are cleared before the early exit, so the palette is blank,
        ' with no tile under the mouse, when no tile set is selected.
        Me.pcbStaticTiles.BackgroundImage?.Dispose()
        Me.pcbStaticTiles.BackgroundImage = New Bitmap(pcbStaticTiles.Width, pcbStaticTiles.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        ReDim gStaticTileSchema(99, 99)

        If gTileSetName Is Nothing Then Exit Sub

        For Each item As clsEntityBP In clsEntities.Singleton.Collection_StaticEntityBP(gTileSetName).Values
            PosX += 1

            ' If we are in a new row then reset PosX
            If PosX > Me.gMaxAmountOfTilesToDrawHorizontally Then
                PosX = 1
                PosY += 1
            End If

            gStaticTileSchema(PosX - 1, PosY - 1) = item

            Dim PixelX As Integer = (PosX - 1) * cTileSize
            Dim PixelY As Integer = (PosY - 1) * cTileSize

            Dim TileImage As System.Drawing.Bitmap = Nothing

            ' Index 0, "Show all", draws each blueprint's static sprite. When the season box has
            ' no items, the image stays Nothing.
            If cmbShowSeason.Items.Count > 0 Then
                If cmbShowSeason.SelectedIndex = 0 Then
                    TileImage = item.GetStaticSprite.Image
                ElseIf cmbShowSeason.SelectedIndex = 1 Then
                    Stop
                ElseIf cmbShowSeason.SelectedIndex = 2 Then
                    Stop
                Else
                    Stop
                End If
            End If

            ' Cells with no image get the empty sprite, so each blueprint still has one drawn
            ' cell.
            If TileImage Is Nothing Then
                TileImage = clsCollectionOfBlueprintConnectionsToSprites.GetEmptySprite.Image
            End If

            Dim TileGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Me.pcbStaticTiles.BackgroundImage)
            TileGraphics.DrawImage(TileImage, PixelX, PixelY)
            TileGraphics.Dispose()

            Dim FrameGraphics As System.Drawing.Graphics = Graphics.FromImage(Me.pcbStaticTiles.BackgroundImage)
            ' The outline is drawn with 31 as width and height so it stays inside the 32-pixel
            ' cell. A cell at x 64 is framed from 64 to 95.
            FrameGraphics.DrawRectangle(gPenForUndefinedTile, PixelX, PixelY, cTileSize - 1, cTileSize - 1)
            FrameGraphics.Dispose()

        Next

        pcbStaticTiles.Refresh()
    End Sub

    ''' <summary>
    ''' Clears the shared overlay and frames the given column and row with a width-8 pen in the
    ''' passed pen's colour. Only that colour is taken from the passed pen, and the new pen is
    ''' disposed here. The function returns True in every case.
    ''' </summary>
    Private Function fncDrawRectangleFollowingMouseOnStaticTiles(ByVal bvPen As Pen, ByVal bvHorizontalTileNumber As Integer, ByVal bvVerticalTileNumber As Integer) As Boolean
        BackBufferGraphic.Clear(Color.Transparent)
        bvPen = New Pen(bvPen.Color, 8)

        ' Column 3 gives a left edge of (3 - 1) * 32 = 64.
        BackBufferGraphic.DrawRectangle(bvPen, (bvHorizontalTileNumber - 1) * cTileSize, (bvVerticalTileNumber - 1) * cTileSize, cTileSize, cTileSize)
        bvPen.Dispose()

        ' The buffer is set as Image, so it is drawn over the BackgroundImage that holds the
        ' tiles. The other palette shares the buffer, so its frame is taken away.
        subClearDynamicRectangle()
        pcbStaticTiles.Image = BackBufferImage

        Return True
    End Function
    ''' <summary>
    ''' Mirror of the static version for the dynamic palette. The static palette's frame is removed
    ''' because the shared buffer is now shown here.
    ''' </summary>
    Private Function fncDrawRectangleFollowingMouseOnDynamicTiles(ByVal bvPen As Pen, ByVal bvHorizontalTileNumber As Integer, ByVal bvVerticalTileNumber As Integer) As Boolean
        BackBufferGraphic.Clear(Color.Transparent)
        bvPen = New Pen(bvPen.Color, 8)

        BackBufferGraphic.DrawRectangle(bvPen, (bvHorizontalTileNumber - 1) * cTileSize, (bvVerticalTileNumber - 1) * cTileSize, cTileSize, cTileSize)
        bvPen.Dispose()

        subClearStaticRectangle()
        pcbDynamicTiles.Image = BackBufferImage

        Return True
    End Function
    ''' <summary>
    ''' Clearing Image removes only the overlay frame and leaves the tile background in place.
    ''' </summary>
    Private Sub subClearDynamicRectangle()
        pcbDynamicTiles.Image = Nothing
    End Sub
    Private Sub subClearStaticRectangle()
        pcbStaticTiles.Image = Nothing

    End Sub

    ''' <summary>
    ''' Fills the tile-set box with all known names and selects the first, which fires the tile-set
    ''' handler. With no names nothing is selected, and the static palette stays empty.
    ''' </summary>
    Public Sub subInitiateCombobox()
        cmbTileSetName.Items.Clear()
        For Each item In clsEntities.Singleton.GetAllTileSetNames
            cmbTileSetName.Items.Add(item)
        Next

        If cmbTileSetName.Items.Count > 0 Then cmbTileSetName.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Writes the cursor's pixel position and 1-based tile position to the label and repaints it at
    ''' once.
    ''' </summary>
    Public Sub subDisplayMouseLocation(ByVal PixelX As Int32, ByVal PixelY As Int32, ByVal TileX As Int32, ByVal TileY As Int32)
        Me.lblMouseLocation.Text = "Mouse location in Pixels: " & PixelX & " / " & PixelY & System.Environment.NewLine & "Mouse location in tiles: " & TileX & " / " & TileY
        lblMouseLocation.Refresh()
    End Sub

    ''' <summary>
    ''' Offers the hovered blueprint under the key clsEntityBP.AsString, with copy or move allowed.
    ''' DoDragDrop returns only when the drag ends, and a beep marks a drop that chose Copy.
    ''' </summary>
    Private Sub subDoDragDrop()
        Dim DragData As New DataObject()

        DragData.SetData(clsEntityBP.AsString, gBlueprintThatMouseIsHooveringOver)

        Dim DropEffect As DragDropEffects = pcbStaticTiles.DoDragDrop(DragData, DragDropEffects.Copy Or DragDropEffects.Move)

        If DropEffect = DragDropEffects.Copy Then
            Beep()
        End If
    End Sub


#End Region

End Class
