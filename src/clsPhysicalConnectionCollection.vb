''' <summary>
''' Holds one entity's connections, plus a queue shared by all entities for connections read from
''' files before both ends exist. subCreateConnection links two live entities directly. On load,
''' clsEntity passes each connection entry to subAddToQue and then to subReportToQue. The report
''' looks for each partner among clsEntities' instances and, when it finds one, creates the queued
''' connections and empties that list.
''' </summary>
Public Class clsPhysicalConnectionCollection
    Public Enum eConnectionTypes
        IsOn
    End Enum

    Public gCollection As ArrayList

    ''' <summary>
    ''' Maps an entity ID to a partner ID to the queued connections between the two. Every entry is
    ''' filed under both ends.
    ''' </summary>
    Private Shared _Que As New Dictionary(Of String, Dictionary(Of String, ArrayList))

    Private Sub subAdd(ByRef brPhysicalConnection As clsPhysicalConnection)
        gCollection.Add(brPhysicalConnection)
    End Sub
    Public Sub New()
        gCollection = New ArrayList
    End Sub
    ''' <summary>
    ''' There is no duplicate check: calling this twice for the same pair puts two connection
    ''' objects in each collection.
    ''' </summary>
    Public Shared Sub subCreateConnection(ByRef brEntityA As clsEntity, ByRef brEntityB As clsEntity, bvConnectionType As eConnectionTypes)
        Dim mPhysicalConnection As New clsPhysicalConnection
        mPhysicalConnection.subInitate(brEntityA, brEntityB, bvConnectionType)

        If brEntityA.PhysicalConnectionCollection Is Nothing Then
            brEntityA.PhysicalConnectionCollection = New clsPhysicalConnectionCollection
        End If
        If brEntityB.PhysicalConnectionCollection Is Nothing Then
            brEntityB.PhysicalConnectionCollection = New clsPhysicalConnectionCollection
        End If

        brEntityA.PhysicalConnectionCollection.subAdd(mPhysicalConnection)
        brEntityB.PhysicalConnectionCollection.subAdd(mPhysicalConnection)
    End Sub
    ''' <summary>
    ''' Example: "1|IsOn|2" lands in _Que("1")("2") and in _Que("2")("1"), which are two separate
    ''' lists holding the same object.
    ''' </summary>
    Public Shared Sub subAddToQue(bvQuedConnection As clsQuedConnection)
        If Not _Que.ContainsKey(bvQuedConnection.IDA) Then
            'Set up the dictionary entry that the tests below require
            Dim mNewDictionary As New Dictionary(Of String, ArrayList)
            mNewDictionary.Add(bvQuedConnection.IDB, New ArrayList)
            _Que.Add(bvQuedConnection.IDA, mNewDictionary)
        End If
        If Not _Que.ContainsKey(bvQuedConnection.IDB) Then
            'Set up the dictionary entry that the tests below require
            Dim mNewDictionary As New Dictionary(Of String, ArrayList)
            mNewDictionary.Add(bvQuedConnection.IDA, New ArrayList)
            _Que.Add(bvQuedConnection.IDB, mNewDictionary)
        End If

        ' An outer entry can already exist for another partner, so the inner entry is checked on
        ' its own.
        If Not _Que(bvQuedConnection.IDA).ContainsKey(bvQuedConnection.IDB) Then
            _Que(bvQuedConnection.IDA).Add(bvQuedConnection.IDB, New ArrayList)
        End If
        If Not _Que(bvQuedConnection.IDB).ContainsKey(bvQuedConnection.IDA) Then
            _Que(bvQuedConnection.IDB).Add(bvQuedConnection.IDA, New ArrayList)
        End If
        _Que(bvQuedConnection.IDA)(bvQuedConnection.IDB).Add(bvQuedConnection)
        _Que(bvQuedConnection.IDB)(bvQuedConnection.IDA).Add(bvQuedConnection)
    End Sub
    ''' <summary>
    ''' Called after an entity has been initiated. Checks if any connection has been issued for this entity yet. If so, make those connections. 
    ''' </summary>
    Public Shared Sub subReportToQue(bvMe As clsEntity)
        If Not _Que.ContainsKey(bvMe.ID) Then
            Return
        End If
        Dim mUnfilteredQue As Dictionary(Of String, ArrayList) = _Que(bvMe.ID)

        ' Each partner is tried separately, so a partner that has not loaded yet does not block
        ' the others.
        For Each mDictionaryEntry As KeyValuePair(Of String, ArrayList) In mUnfilteredQue
            subTryConnect(bvMe, mDictionaryEntry.Value)
        Next
    End Sub
    Private Shared Sub subTryConnect(bvMe As clsEntity, bvQuedConnectionList As ArrayList)
        If bvQuedConnectionList.Count = 0 Then
            Return
        End If
        ' Every entry in one list has the same pair of IDs, so the first entry is enough to find
        ' the partner.
        Dim mQuedConnection As clsQuedConnection = bvQuedConnectionList.Item(0)
        Dim mOther As clsEntity = Nothing
        If bvMe.ID = mQuedConnection.IDA Then
            clsEntities.Singleton.Collection_AllEntityInstances.TryGetValue(mQuedConnection.IDB, mOther)
        Else
            clsEntities.Singleton.Collection_AllEntityInstances.TryGetValue(mQuedConnection.IDA, mOther)
        End If


        ' The partner has not loaded yet, so the list is kept for a later report.
        If mOther Is Nothing Then
            Return
        End If

        For Each mQuedConnection In bvQuedConnectionList
            ' This entity becomes EntityA of each new connection, and the type is IsOn whatever
            ' the queued text says.
            subCreateConnection(bvMe, mOther, mQuedConnection.ConnectionTypeAsEnum)
        Next
        ' Only this direction's list is emptied. The partner's list for the same connection is a
        ' separate ArrayList.
        bvQuedConnectionList.Clear()
    End Sub
    Public Sub subDeleteAllConnectedEntitiesOnFloor(bvFloor As clsFloor)
        If gCollection Is Nothing Then
            Return
        End If

        ' Walks backwards because Disconnect removes the connection from this list when it belongs
        ' to the floor, which would shift later indexes in a forward loop.
        For i As Integer = gCollection.Count - 1 To 0 Step -1
            Dim mConnection As clsPhysicalConnection = gCollection(i)
            Dim mOtherEntity As clsEntity = mConnection.fncTheOther(bvFloor)
            mConnection.Disconnect()
            clsEntities.Singleton.subDeleteEntity(mOtherEntity)
        Next
    End Sub
    Public Function fncIsConnectedTo(bvMe As clsEntity, bvBlueprintIDOfOther As String) As Boolean
        ' An empty collection gives False. Matching is on the blueprint ID of the far entity.
        For Each mPhysicalConnection As clsPhysicalConnection In gCollection
            Dim mOtherEntity As clsEntity = mPhysicalConnection.fncTheOther(bvMe)

            If mOtherEntity.Blueprint.ID = bvBlueprintIDOfOther Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
