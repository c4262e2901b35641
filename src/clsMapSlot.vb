''' <summary>
''' One slot of the map. Its floors are kept from bottom to top; entities stand on the top floor.
''' </summary>
Public Class clsMapSlot
    Private _HorizontalID As Integer
    Public ReadOnly Property HorizontalID As Integer
        Get
            Return _HorizontalID
        End Get
    End Property
    Private _VerticalID As Integer
    Public ReadOnly Property VerticalID As Integer
        Get
            Return _VerticalID
        End Get
    End Property
    Private _ListOfFloors As New List(Of clsFloor)
    Public ReadOnly Property ListOfFloors As List(Of clsFloor)
        Get
            Return _ListOfFloors
        End Get
    End Property
    Public ReadOnly Property GetFloorsCount As Integer
        Get
            Return _ListOfFloors.Count
        End Get
    End Property
    Public ReadOnly Property TopMostFloorInstance As clsFloor
        Get
            Return _ListOfFloors.LastOrDefault()
        End Get
    End Property

    Public Sub New(bvHorizontalID As Integer, bvVerticalID As Integer)
        _HorizontalID = bvHorizontalID
        _VerticalID = bvVerticalID
    End Sub

    ''' <summary>
    ''' Nothing puts the floor on top. Otherwise bvInsertAt is the 1-based MapSlotOrder read from the
    ''' saved file: the floor goes there, or on top when the list is shorter.
    ''' </summary>
    Public Sub AddFloor(bvFloor As clsFloor, bvInsertAt As String)
        If bvInsertAt Is Nothing OrElse CInt(bvInsertAt) > _ListOfFloors.Count Then
            _ListOfFloors.Add(bvFloor)
        Else
            _ListOfFloors.Insert(CInt(bvInsertAt) - 1, bvFloor)
        End If
    End Sub
    Public Sub CreateAndAddFloorBasedOnBluePrint(bvFloorBP As clsFloorBP)
        clsEntities.Singleton.fncCreateFloor(bvFloorBP, Me)
    End Sub
    ''' <summary>
    ''' Deletes all entities on the top floor when it has any, else the top floor itself. An empty
    ''' slot is left as it is.
    ''' </summary>
    Public Sub DeleteTopMostFloorOrAllEntitiesOnIt()
        Dim rTopMostFloor As clsFloor = TopMostFloorInstance
        If rTopMostFloor Is Nothing Then
            Return
        End If
        If rTopMostFloor.PhysicalConnectionCollection IsNot Nothing AndAlso rTopMostFloor.PhysicalConnectionCollection.gCollection.Count > 0 Then
            rTopMostFloor.PhysicalConnectionCollection.subDeleteAllConnectedEntitiesOnFloor(rTopMostFloor)
        Else
            rTopMostFloor.fncDelete()
        End If
    End Sub
    Public Function fncIsBlocked() As Boolean
        For Each rFloor As clsFloor In _ListOfFloors
            If Not rFloor.Blueprint.IsPassable Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
