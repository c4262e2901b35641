' Lets the user build a new dynamic tile from the states of a chosen entity class. Picking a class
' fills a flow panel with one drop-target picture box per state, and each target gets a sprite by
' drag and drop or through subSendBlueprintToFirstEmptyUserControl, raising PictureChanged to
' refresh the counter. Button1 checks that every target has an image, asks for a name, then passes
' the class, name and sprite connections to clsEntities and resets the form. subInitiate must run
' first, because it fills the combo box with a placeholder at index 0 followed by one blueprint
' per class.
Option Explicit On
Option Strict On

Public Class uctCreateNewDynamicTile

    Private Sub cmbClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbClass.SelectedIndexChanged
        ' Receivers are disposed before clearing because Controls.Clear only detaches them; the
        ' ToList copy is needed since disposing a child also removes it from the collection being
        ' walked.
        For Each vlOldReceiver As Control In flpNewTiles.Controls.Cast(Of Control).ToList()
            vlOldReceiver.Dispose()
        Next
        flpNewTiles.Controls.Clear()

        ' Index 0 is the placeholder string and -1 means no selection; both leave the panel empty
        ' and hide the counter.
        If cmbClass.SelectedIndex <= 0 Then ' Select class
            lblNewClassInfo.Text = "Select a class in order to create a new Dynamic tile of that class. After select a class, drag and drop tiles from the large tileset below, or double klick them."
            lblAmoutSpritesSelected.Visible = False
            Exit Sub
        End If

        '# __________________________   SET UP INFO FOR USER _____________________
        '# Create a new entityBP and fill the EntityBlueprintCreationUserControls
        '# Fill user interface with info
        Dim NewEntityBP As clsEntityBP = DirectCast(cmbClass.SelectedItem, clsEntityBP)

        ' Each key becomes one receiver's tooltip and each value its sprite tags, so a class with
        ' three states yields three empty targets.
        Dim vlAllPossibleStates As Dictionary(Of String, clsSpriteTags) = NewEntityBP.fncGetAllPossibleStates ' Dictionary( (caption,tooltip), gTileStates )
        If vlAllPossibleStates Is Nothing OrElse vlAllPossibleStates.Count = 0 Then
            lblNewClassInfo.Text = "The functions to create new tiles of this class are not implemented."
            lblAmoutSpritesSelected.Visible = False
            ' Button1 stays disabled until a class that reports states is chosen.
            Button1.Enabled = False
            Exit Sub
        End If

        lblNewClassInfo.Text = NewEntityBP.ShortIntroForWhenCreatingNewDynamicBlueprint
        Button1.Enabled = True
        For Each PictureBoxInfoItem As KeyValuePair(Of String, clsSpriteTags) In vlAllPossibleStates
            Dim vlStaticBlueprintReceiverForDynamicBlueprintCreation As New uctStaticBlueprintReceiverForDynamicBlueprintCreation
            vlStaticBlueprintReceiverForDynamicBlueprintCreation.subInitiate(PictureBoxInfoItem.Value, PictureBoxInfoItem.Key)
            ' The counter then updates whenever a sprite lands in this receiver.
            AddHandler vlStaticBlueprintReceiverForDynamicBlueprintCreation.PictureChanged, AddressOf Me.subDisplayAmountSpritesSelected
            flpNewTiles.Controls.Add(vlStaticBlueprintReceiverForDynamicBlueprintCreation)
        Next
        ' Called once after filling so the label starts at, for example, 0/3 for three states.
        subDisplayAmountSpritesSelected()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        '# __________________________   MAKE SURE OF SOME THINGS:    _____________________
        '# Selected class in combobox
        '# All tiles have been given a sprite

        If cmbClass.SelectedIndex = 0 Then
            MsgBox("Select a class")
            Exit Sub
        End If

        Dim vlBlueprintConnectionToSprite As clsBlueprintConnectionToSprite
        Dim vlListOfSpritesconnections As New ArrayList

        ' The loop stops at the first target without an image, so nothing is created while any
        ' state lacks a sprite; each filled target adds one connection from its blueprint's static
        ' sprite to its state tags.
        For Each lItem As uctStaticBlueprintReceiverForDynamicBlueprintCreation In flpNewTiles.Controls
            If lItem.Image Is Nothing Then
                MsgBox("Select images for all tiles. You do that by draging a tile, or double clicking it.")
                Exit Sub
            End If

            vlBlueprintConnectionToSprite = New clsBlueprintConnectionToSprite
            vlBlueprintConnectionToSprite.subInititate(lItem.EntityBP.GetStaticSprite, lItem.gTileStates)
            vlListOfSpritesconnections.Add(vlBlueprintConnectionToSprite)
        Next

        '# __________________________   SELECT NAME ON THE NEW TILE    _____________________
        Dim vlNewName As String = InputBox("Name the new tile", "Name", "Unnamed")
        ' InputBox also returns an empty string on Cancel, so cancelling aborts without creating
        ' anything.
        If vlNewName = "" Then
            Exit Sub
        End If

        '# __________________________   CREATE NEW _____________________
        '# Create a new entityBP and fill the EntityBlueprintCreationUserControls
        '# Update user interface
        clsEntities.Singleton.subCreateNewDynamicEntityBPAndSaveData(cmbClass.SelectedItem.ToString, vlNewName, vlListOfSpritesconnections)
        '# Prepare next tile
        cmbClass.SelectedIndex = 0
        ' Resetting to index 0 fires SelectedIndexChanged, which clears the receivers; the editor
        ' then redraws so the new tile shows.
        clsUserInterface.Singleton.gMapEditorForm.subDrawDynamicTiles()
    End Sub

    ''' <summary>
    ''' Adds all entity classes that is defined and that the user can create new dynamic objects of, to the combobox
    ''' </summary>
    ''' <remarks></remarks>
    Sub subInitiate()
        ' Clearing first keeps repeated calls from duplicating entries.
        cmbClass.Items.Clear()
        cmbClass.Items.Add("Select class")

        For Each ClassName As String In clsEntities.Singleton.EntityClassificationsKeys
            Dim NewEntityBP As clsEntityBP = clsEntities.Singleton.fncGetNewEntityBP(ClassName)
            NewEntityBP.subInitiateTemporaryBuffer(Nothing, Nothing)
            ' The blueprint itself is the item, so SelectedItem casts back to clsEntityBP and its
            ' ToString is both the shown text and the class name passed on creation.
            cmbClass.Items.Add(NewEntityBP)
        Next
        ' After Clear the index is -1, so this change always fires SelectedIndexChanged and shows
        ' the intro text.
        cmbClass.SelectedIndex = 0
    End Sub

    Sub subDisplayAmountSpritesSelected()
        Dim vlNumberOfSelectedSprites As Integer
        Dim vlNumberOfTiles As Integer
        For Each Control_ As Control In flpNewTiles.Controls
            vlNumberOfTiles += 1
            ' The cast holds because the panel only ever receives these receivers.
            If DirectCast(Control_, uctStaticBlueprintReceiverForDynamicBlueprintCreation).Image IsNot Nothing Then
                vlNumberOfSelectedSprites += 1
            End If
        Next
        lblAmoutSpritesSelected.Text = vlNumberOfSelectedSprites & "/" & vlNumberOfTiles & " sprites selected"
        lblAmoutSpritesSelected.Visible = True
    End Sub

    ''' <summary>
    ''' Fills receivers in panel order, so with the first of three filled the blueprint goes to the
    ''' second; when all are filled nothing happens.
    ''' </summary>
    Sub subSendBlueprintToFirstEmptyUserControl(ByVal bvEntityBP As clsEntityBP)
        For Each vlBlueprintReceiver As uctStaticBlueprintReceiverForDynamicBlueprintCreation In flpNewTiles.Controls
            If vlBlueprintReceiver.Image Is Nothing Then
                vlBlueprintReceiver.subSetNewImage(bvEntityBP)
                Exit Sub
            End If
        Next
    End Sub

End Class
