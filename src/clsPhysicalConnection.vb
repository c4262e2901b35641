''' <summary>
''' A typed link between two entities. One object is stored in both entities' collections, so either
''' side can reach the other with fncTheOther, and Disconnect takes it out of both.
''' </summary>
Public Class clsPhysicalConnection
    Public Shared gConnectionTypes() As String = {"IsOn"}

    Protected _ID As String
    Public ReadOnly Property ID As String
        Get
            Return _ID
        End Get
    End Property
    Private _EntityA As clsEntity
    Public ReadOnly Property EntityA As clsEntity
        Get
            Return _EntityA
        End Get
    End Property
    Private _EntityB As clsEntity
    Public ReadOnly Property EntityB As clsEntity
        Get
            Return _EntityB
        End Get
    End Property
    Private _ConnectionType As clsPhysicalConnectionCollection.eConnectionTypes
    Public ReadOnly Property ConnectionType As clsPhysicalConnectionCollection.eConnectionTypes
        Get
            Return _ConnectionType
        End Get
    End Property
    Public Sub subInitate(ByRef brEntityA As clsEntity, ByRef brEntityB As clsEntity,
                                  bvConnectionType As clsPhysicalConnectionCollection.eConnectionTypes)
        _EntityA = brEntityA
        _EntityB = brEntityB
        _ConnectionType = bvConnectionType
    End Sub
    Public Function fncTheOther(bvMe As clsEntity) As clsEntity
        ' Matches by ID, not by reference. Any entity whose ID is not EntityA's gets EntityA back.
        If bvMe.ID = EntityA.ID Then
            Return EntityB
        Else
            Return EntityA
        End If
    End Function

    ''' <summary>
    ''' Both entities need a collection, and subCreateConnection always gives them one before adding
    ''' this object.
    ''' </summary>
    Public Sub Disconnect()
        EntityA.PhysicalConnectionCollection.gCollection.Remove(Me)
        EntityB.PhysicalConnectionCollection.gCollection.Remove(Me)
    End Sub
End Class
