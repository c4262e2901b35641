''' <summary>
''' Blueprint for grass: it makes clsGrass entities, gives the millimetres grass grows in a day, and
''' lists the four growth states whose tags clsGrass picks from its height.
''' </summary>
Public Class clsGrassBP
    Inherits clsPlantBP

    Public Shared AsString As String = "clsGrassBP"
    Public Shared ReadOnly Property AsStringClean As String
        Get
            Return AsString.Substring("cls".Length, AsString.Length - "clsBP".Length)
        End Get
    End Property
    Public Overrides ReadOnly Property ClassName As String
        Get
            Return AsString
        End Get
    End Property
    ''' <summary>
    ''' Growth is 12 × (insolation ÷ 8) × 0.75⁴. With a day's insolation of 8 that is 12 × 1 ×
    ''' 0.3164 ≈ 3.80 mm, which clsGrass adds on each DailyUpdate.
    ''' </summary>
    Public ReadOnly Property GrowthOfTheDay As Single
        Get
            Dim mInsolation As Single = 0.75
            Dim mSoil As Single = 0.75
            Dim mWater As Single = 0.75
            Dim mNutrishment As Single = 0.75

            Return _MaxGrowthInMilimiterPerDay * (clsEntities.Singleton.GetTodaysInsolation / 8) * mInsolation * mSoil * mWater * mNutrishment
        End Get
    End Property

    Private _MaxGrowthInMilimiterPerDay As Single
    Public Overrides ReadOnly Property ShortIntroForWhenCreatingNewDynamicBlueprint As String
        Get
            Return "A Dynamic Grass tile is sensitive to Insolation. It has four sprites, one for each growth stage"
        End Get
    End Property

    ''' <summary>
    ''' clsGrass picks Seedling below 10 mm, Growing below 20, Mature below 30, and Overgrown from
    ''' 30 up.
    ''' </summary>
    Public Structure Tag_Growth
        Public Const Key = "Growth"
        Public Const Seedling = "Growth:Seedling"
        Public Const Growing = "Growth:Growing"
        Public Const Mature = "Growth:Mature"
        Public Const Overgrown = "Growth:Overgrown"
    End Structure

    Public Overrides Function fncGetNewInstance() As clsEntity
        fncGetNewInstance = New clsGrass
    End Function

    Public Overrides Sub subClassSpecificInitiation()
        ' Set only here, so a blueprint built with subInitiateTemporaryBuffer keeps 0 and grows
        ' nothing.
        _MaxGrowthInMilimiterPerDay = 12
    End Sub

    Public Overrides Function fncGetAllPossibleStates() As Dictionary(Of String, clsSpriteTags)
        ' One tag set per stage, keyed by that stage's tag text.
        Dim rReturnValue As New Dictionary(Of String, clsSpriteTags)
        Dim mTags As New clsSpriteTags(Tag_Growth.Seedling)
        rReturnValue.Add(Tag_Growth.Seedling, mTags)

        mTags = New clsSpriteTags(Tag_Growth.Growing)
        rReturnValue.Add(Tag_Growth.Growing, mTags)

        mTags = New clsSpriteTags(Tag_Growth.Mature)
        rReturnValue.Add(Tag_Growth.Mature, mTags)

        mTags = New clsSpriteTags(Tag_Growth.Overgrown)
        rReturnValue.Add(Tag_Growth.Overgrown, mTags)
        Return rReturnValue
    End Function
End Class
