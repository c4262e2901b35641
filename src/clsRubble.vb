Option Compare Text
''' <summary>
''' Placed rubble. It is not blocked and has gravity, the same values as clsRubbleBP.
''' </summary>
Public Class clsRubble
    Inherits clsEntity

#Region "Properties"
    '*****For debug******

    Public Overrides ReadOnly Property IsBlocked As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property HasGravity As Boolean
        Get
            Return True
        End Get
    End Property


#End Region


#Region "Subs/functions"
#End Region

End Class
