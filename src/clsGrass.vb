''' <summary>
''' Grass grows on each daily engine event, and its height picks one of four growth sprites.
''' </summary>
Public Class clsGrass
    Inherits clsEntity

    Public Shared AsString As String = "clsGrass"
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

    Private _HeightInMilimeters As Single

    ''' <summary>
    ''' Height thresholds in millimetres: below 10 is Seedling, below 20 is Growing, below 30 is
    ''' Mature, and anything else is Overgrown. For example, 25 mm shows Mature. The tag is added to
    ''' the caller's tags object.
    ''' </summary>
    Default Public Overrides ReadOnly Property GetImage(bvSpriteTags As clsSpriteTags) As ArrayList
        Get
            'Transform useless info
            If _HeightInMilimeters < 10 Then
                bvSpriteTags.AddTag(clsGrassBP.Tag_Growth.Seedling)
            ElseIf _HeightInMilimeters < 20 Then
                bvSpriteTags.AddTag(clsGrassBP.Tag_Growth.Growing)
            ElseIf _HeightInMilimeters < 30 Then
                bvSpriteTags.AddTag(clsGrassBP.Tag_Growth.Mature)
            Else
                bvSpriteTags.AddTag(clsGrassBP.Tag_Growth.Overgrown)
            End If
            Dim mReturnValue As New ArrayList
            mReturnValue.Add(Blueprint.GetSprite(bvSpriteTags).Image)
            Return mReturnValue
        End Get
    End Property
    ''' <summary>
    ''' Returns the base blueprint as clsGrassBP. Throws InvalidCastException if the entity was
    ''' built from another blueprint type.
    ''' </summary>
    Public Overloads ReadOnly Property Blueprint As clsGrassBP
        Get
            Return MyBase.Blueprint
        End Get
    End Property
    Public ReadOnly Property HeightInMilimeter As Single
        Get
            Return _HeightInMilimeters
        End Get
    End Property

    Public Overrides ReadOnly Property GetContentForFile As ArrayList
        Get
            'Say what is needed to make the object save. i.e. all its properties
            Dim rReturnValues As New ArrayList
            rReturnValues.AddRange(MyBase.GetContentForFile)
            rReturnValues.Add(New clsKeyValuePair("Height", _HeightInMilimeters.ToString))
            ' Adds the whole connection list as a single item, not as separate pairs.
            rReturnValues.Add(fncGetContentOfConnectionsForFile())
            Return rReturnValues
        End Get
    End Property

    ''' <summary>
    ''' Runs only after EngineMain is assigned in subInitateForNew or subInitateForLoad. The new
    ''' height is saved at once, so it comes back at the next start; a grass whose floor did not
    ''' load has no connection to write, and its file is left as it is.
    ''' </summary>
    Private Sub subDailyUpdate() Handles EngineMain.DailyUpdate
        _HeightInMilimeters += Blueprint.GrowthOfTheDay
        If PhysicalConnectionCollection IsNot Nothing Then subSave()
    End Sub

    ''' <summary>
    ''' Reads "ID" and "Height". The grass is connected to bvEntityToPlaceOn, so connection keys in
    ''' the values are not queued.
    ''' </summary>
    Public Overloads Shared Function fncCreateNewBasedOnLoadedFileValues(bvValuesFromFile As Dictionary(Of String, String), bvGrassBP As clsGrassBP, bvEntityToPlaceOn As clsEntity) As clsGrass
        Dim rReturnValue As New clsGrass
        Dim mID As String = bvValuesFromFile("ID")
        rReturnValue.subInitateForNew(bvGrassBP, mID, bvEntityToPlaceOn)
        rReturnValue._HeightInMilimeters = CSng(bvValuesFromFile("Height"))
        Return rReturnValue
    End Function
    Public Overrides Sub subInitateForNew(bvEntityBP As clsEntityBP, bvID As String, bvEntityToPlaceOn As clsEntity)
        MyBase.subInitateForNew(bvEntityBP, bvID, bvEntityToPlaceOn)

    End Sub

    Public Overrides Sub subInitateForLoad(bvValuesFromIniFile As Dictionary(Of String, String))
        MyBase.subInitateForLoad(bvValuesFromIniFile)
        ' Reads the height after the base load. The "Height" key is required, and CSng parses
        ' using the current culture.
        _HeightInMilimeters = CSng(bvValuesFromIniFile("Height"))
    End Sub
    Public Sub subDelete()

    End Sub
End Class
