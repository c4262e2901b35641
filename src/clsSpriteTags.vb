''' <summary>
''' Tags that pick a sprite. A tag is written "Key:Value" and kept as Tags(Key) = Value, so a tag
''' whose key is already there replaces its value.
''' </summary>
Public Class clsSpriteTags
    Private _Tags As New Dictionary(Of String, String)
    Public ReadOnly Property Tags As Dictionary(Of String, String)
        Get
            Return _Tags
        End Get
    End Property
    Public Sub New()
    End Sub
    Public Sub New(bvTag As String)
        AddTag(bvTag)
    End Sub
    Public Sub AddTag(bvTag As String)
        Dim rIndexOfDelimiter As Integer = bvTag.IndexOf(clsData.FileRelatedValues.cTagValueDelimiter)
        _Tags(bvTag.Substring(0, rIndexOfDelimiter)) = bvTag.Substring(rIndexOfDelimiter + 1)
    End Sub
End Class
