''' <summary>
''' Floor tile that sits in a map slot and carries other entities: it is never placed on anything,
''' and entities on it connect to it instead. GetImage stacks the floor's own sprite with the images
''' of everything connected. The file content records the slot coordinates and order, and floors
''' sort by numeric ID so a slot's list stays ordered after a removal.
''' </summary>
Public Class clsFloor
    Inherits clsEntity
    Implements IComparable

    Public Shared AsString As String = "clsFloor"
    Public Shared ReadOnly Property AsStringClean As String
        Get
            Return AsString.Substring("cls".Length, AsString.Length - "cls".Length)
        End Get
    End Property
    Public Overrides ReadOnly Property ClassName As String
        Get
            Return AsString
        End Get
    End Property
    ''' <summary>
    ''' Narrows the base blueprint to clsFloorBP. subInitate only accepts a clsFloorBP, so the
    ''' conversion holds.
    ''' </summary>
    Public ReadOnly Property Blueprint As clsFloorBP
        Get
            Return MyBase.Blueprint
        End Get
    End Property
    ''' <summary>
    ''' The floor's own image comes first, then each connected entity's images in connection order.
    ''' The same bvSpriteTags object is passed to every entity.
    ''' </summary>
    Default Public Overrides ReadOnly Property GetImage(bvSpriteTags As clsSpriteTags) As ArrayList
        Get
            Dim rReturnValues As New ArrayList
            rReturnValues.Add(Blueprint.CollectionOfSprites(bvSpriteTags).Image)

            If Not (PhysicalConnectionCollection Is Nothing) Then
                For Each mConnection As clsPhysicalConnection In PhysicalConnectionCollection.gCollection
                    Dim mOtherEntity As clsEntity = mConnection.fncTheOther(Me)
                    Dim mListOfImagesToPaint As ArrayList = mOtherEntity.GetImage(bvSpriteTags)
                    rReturnValues.AddRange(mListOfImagesToPaint)
                Next
            End If

            Return rReturnValues
        End Get
    End Property
    Private _MapSlot As clsMapSlot
    Public ReadOnly Property MapSlot As clsMapSlot
        Get
            Return _MapSlot
        End Get
    End Property
    Private _MapSlotOrder As Integer
    Public ReadOnly Property MapSlotOrder As Integer
        Get
            Return _MapSlotOrder
        End Get
    End Property

    ''' <summary>
    ''' Replaces the base content instead of extending it: there is no Classification or
    ''' InstanceName, but there are MapSlotX, MapSlotY and MapSlotOrder.
    ''' fncCreateNewBasedOnLoadedFileValues reads back ID and MapSlotOrder.
    ''' </summary>
    Public Overrides ReadOnly Property GetContentForFile As ArrayList
        Get
            Dim rReturnValue As New ArrayList
            rReturnValue.Add(New clsKeyValuePair("ID", ID))

            If Blueprint.IsDynamic = True Then
                rReturnValue.Add(New clsKeyValuePair("BlueprintsTypeOrTileSetName", "Dynamic"))
            Else
                rReturnValue.Add(New clsKeyValuePair("BlueprintsTypeOrTileSetName", Blueprint.GetStaticSprite.TileSetName))
            End If
            rReturnValue.Add(New clsKeyValuePair("BlueprintID", Blueprint.ID))
            rReturnValue.Add(New clsKeyValuePair("MapSlotX", MapSlot.HorizontalID))
            rReturnValue.Add(New clsKeyValuePair("MapSlotY", MapSlot.VerticalID))
            rReturnValue.Add(New clsKeyValuePair("MapSlotOrder", MapSlotOrder.ToString))
            Return rReturnValue
        End Get
    End Property

    Public Sub subInitate(bvFloorBP As clsFloorBP, bvID As String, bvMapSlot As clsMapSlot, bvInsertAt As String)
        ' _MapSlot is set first. The order is then read from the slot after AddFloor, not taken
        ' from bvInsertAt.
        _MapSlot = bvMapSlot
        ' Nothing works here because clsEntity.subInitateForNew returns before connecting when the
        ' blueprint is a clsFloorBP.
        MyBase.subInitateForNew(bvFloorBP, bvID, Nothing)
        bvMapSlot.AddFloor(Me, bvInsertAt)
        _MapSlotOrder = _MapSlot.GetFloorsCount
    End Sub

    Public Shared Function fncCreateNewBasedOnLoadedFileValues(bvValuesFromFile As Dictionary(Of String, String), bvFloorBP As clsFloorBP, bvMapSlot As clsMapSlot) As clsFloor
        Dim rReturnValue As New clsFloor
        Dim tID As String = bvValuesFromFile("ID")
        ' The saved MapSlotOrder text is passed on as the insert position.
        rReturnValue.subInitate(bvFloorBP, tID, bvMapSlot, bvValuesFromFile("MapSlotOrder"))
        Return rReturnValue
    End Function
    ''' <summary>
    ''' Deletes THIS object. If the mapSlot still uses the deleted object, all other references to it must be deleted too.
    ''' </summary>
    Public Function fncDelete() As Boolean
        ' After the removal, the remaining floors are re-sorted through CompareTo. Then the slot
        ' link is dropped and clsEntities deletes the floor.
        _MapSlot.ListOfFloors.Remove(Me)
        _MapSlot.ListOfFloors.Sort()
        _MapSlot = Nothing
        clsEntities.Singleton.subDeleteFloor(Me)
        Return True
    End Function
    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        ' Any object that is not a clsFloor raises InvalidCastException, and a non-numeric ID
        ' makes CInt throw.
        Dim tObjectFloor As clsFloor = CType(obj, clsFloor)
        ' Compares the IDs as numbers, so "9" sorts before "10".
        Return CInt(Me.ID).CompareTo(CInt(tObjectFloor.ID))
    End Function
    Public Function fncIsConnectedTo(bvBlueprintIDOfOther As String) As Boolean
        ' A floor with nothing on it has no collection yet and counts as connected to nothing.
        If PhysicalConnectionCollection Is Nothing Then
            Return False
        End If
        Return PhysicalConnectionCollection.fncIsConnectedTo(Me, bvBlueprintIDOfOther)
    End Function
End Class
