''' <summary>
''' Base class for entities: it keeps an ID, a name and the blueprint the entity was made from, and
''' writes itself out as key/value pairs. It is set up along one of two paths. subInitateForNew
''' takes a blueprint and links the entity IsOn to the entity it is placed on. subInitateForLoad
''' reads the keys GetContentForFile writes, finds the blueprint through clsEntities, and passes
''' each "Connection…" entry to the shared connection queue. Both paths set EngineMain, which
''' switches on subclass event handlers.
''' </summary>
Public MustInherit Class clsEntity
    Implements EntityInterface

    Public Shared AsString As String = "clsEntity"
    Public Shared ReadOnly Property AsStringClean As String
        Get
            Return AsString.Substring("cls".Length, AsString.Length - "cls".Length)
        End Get
    End Property
    ''' <summary>
    ''' Cuts the leading "cls" from the subclass's ClassName, e.g. "clsFloor" → Substring(3, 8 − 3)
    ''' → "Floor". The result is saved under "Classification".
    ''' </summary>
    Public ReadOnly Property ClassNameClean As String
        Get
            Return ClassName.Substring("cls".Length, ClassName.Length - "cls".Length)
        End Get
    End Property
    Public MustOverride ReadOnly Property ClassName As String

    Protected _ID As String
    Public ReadOnly Property ID As String
        Get
            Return _ID
        End Get
    End Property
    Protected _Name As String
    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property
    ''' <summary>
    ''' Set only by the two initiation paths. GetContentForFile dereferences it, so calling that
    ''' before initiation raises a NullReferenceException.
    ''' </summary>
    Private _Blueprint As clsEntityBP
    Public ReadOnly Property Blueprint As clsEntityBP
        Get
            Return _Blueprint
        End Get
    End Property
    ''' <summary>
    ''' Stays Nothing until subCreateConnection first links this entity, which is why readers such
    ''' as clsFloor.GetImage test it for Nothing.
    ''' </summary>
    Public PhysicalConnectionCollection As clsPhysicalConnectionCollection
    Default Public Overridable ReadOnly Property GetImage(bvVariables As clsSpriteTags) As ArrayList
        Get
            Throw New NotImplementedException
        End Get
    End Property
    ''' <summary>
    ''' Because this is declared WithEvents, assigning it in either initiation path is what connects
    ''' subclass Handles clauses, such as clsGrass reacting to DailyUpdate.
    ''' </summary>
    Public WithEvents EngineMain As clsEngine
    Public Overridable ReadOnly Property GetContentForFile As ArrayList Implements EntityInterface.GetContentForFile
        Get
            Dim rReturnValues As New ArrayList
            rReturnValues.Add(New clsKeyValuePair("ID", ID))
            rReturnValues.Add(New clsKeyValuePair("Classification", ClassNameClean))
            ' Dynamic blueprints are saved as the word "Dynamic" and static ones by their static
            ' sprite's tile set. subInitateForLoad uses this value to choose between
            ' GetDynamicEntityBP and GetStaticEntityBP.
            If Blueprint.IsDynamic = True Then
                rReturnValues.Add(New clsKeyValuePair("BlueprintsTypeOrTileSetName", "Dynamic"))
            Else
                rReturnValues.Add(New clsKeyValuePair("BlueprintsTypeOrTileSetName", Blueprint.GetStaticSprite.TileSetName))
            End If
            rReturnValues.Add(New clsKeyValuePair("BlueprintID", Blueprint.ID))
            rReturnValues.Add(New clsKeyValuePair("InstanceName", "Unnamed"))
            Return rReturnValues
        End Get
    End Property
    Public Overridable Sub subInitateForNew(bvEntityBP As clsEntityBP, bvID As String, bvEntityToPlaceOn As clsEntity)
        _ID = bvID
        _Name = bvEntityBP.Name
        _Blueprint = bvEntityBP
        EngineMain = clsEngine.Singleton

        ' clsFloor.subInitate passes Nothing as bvEntityToPlaceOn, so leaving here also keeps
        ' subCreateConnection from being given a missing entity.
        If TypeOf Blueprint Is clsFloorBP Then
            'Floor is unique. It 'haves' entity. It does not need to have its own physical connection to be told what image it needs to paint
            Return
        End If

        ' One connection object goes into both entities' collections, and each collection is
        ' created on first use.
        clsPhysicalConnectionCollection.subCreateConnection(Me, bvEntityToPlaceOn, clsPhysicalConnectionCollection.eConnectionTypes.IsOn)
    End Sub

    ''' <summary>
    ''' Needs the keys ID, InstanceName, BlueprintID and BlueprintsTypeOrTileSetName. A missing one
    ''' raises KeyNotFoundException before any connection is queued.
    ''' </summary>
    Public Overridable Sub subInitateForLoad(bvValuesFromIniFile As Dictionary(Of String, String))
        Dim mFilesContent As Dictionary(Of String, String).Enumerator
        EngineMain = clsEngine.Singleton

        _ID = bvValuesFromIniFile("ID")
        _Name = bvValuesFromIniFile("InstanceName")
        Dim mBlueprintID As String = bvValuesFromIniFile("BlueprintID")
        Dim mBluePrintsTypeOrTileSetName As String = bvValuesFromIniFile("BlueprintsTypeOrTileSetName")

        If mBluePrintsTypeOrTileSetName = "Dynamic" Then
            _Blueprint = clsEntities.Singleton.GetDynamicEntityBP(mBlueprintID)
        Else
            _Blueprint = clsEntities.Singleton.GetStaticEntityBP(mBluePrintsTypeOrTileSetName, mBlueprintID)
        End If

        'Make the connection task:
        mFilesContent = bvValuesFromIniFile.GetEnumerator
        Do While mFilesContent.MoveNext
            'Skip the things that are not about connections
            Dim mCurrent As KeyValuePair(Of String, String) = mFilesContent.Current
            Dim mConnectionIdentifyer = mCurrent.Key
            ' Only keys longer than ten characters whose first ten are "Connection" count, so
            ' "Connection1" is taken and a bare "Connection" or "ID" is not.
            If mConnectionIdentifyer?.Length > "Connection".Length Then
                mConnectionIdentifyer = mConnectionIdentifyer.Substring(0, "Connection".Length)
            Else
                mConnectionIdentifyer = Nothing
            End If
            If mConnectionIdentifyer = "Connection" Then
                Dim mConnection As New clsQuedConnection(mCurrent.Value)

                ' Queuing comes before reporting because the report only links partners already
                ' registered in clsEntities. Whatever stays queued is linked when the partner
                ' itself loads and reports.
                clsPhysicalConnectionCollection.subAddToQue(mConnection)

                'Try now, but for the second item listed, it will not.
                clsPhysicalConnectionCollection.subReportToQue(Me)
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Returns the clsPhysicalConnection objects themselves, not key/value pairs, and needs
    ''' PhysicalConnectionCollection to be set. clsGrass adds this list as one item of its file
    ''' content.
    ''' </summary>
    Protected Function fncGetContentOfConnectionsForFile() As ArrayList
        Dim rReturnValues As New ArrayList

        For Each mPhysicalConnection As clsPhysicalConnection In PhysicalConnectionCollection.gCollection
            rReturnValues.Add(mPhysicalConnection)
        Next
        Return rReturnValues
    End Function
    Public Sub subSave()
        clsEntities.Singleton.subSaveEntity(Me)
    End Sub

End Class
