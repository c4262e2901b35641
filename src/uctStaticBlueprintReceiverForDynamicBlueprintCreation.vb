' Acts as a drop target for one tile state. subInitiate sizes it to a tile, enables dropping and
' stores the state tags and tooltip. subSetNewImage, reached by a drop or called directly, keeps
' the blueprint, shows its static sprite and raises PictureChanged.
Option Explicit On
Option Strict On

Public Class uctStaticBlueprintReceiverForDynamicBlueprintCreation
    Inherits PictureBox

    Private _EntityBP As clsEntityBP
    Public Index As Integer

    Public ReadOnly Property EntityBP As clsEntityBP
        Get
            Return _EntityBP
        End Get
    End Property


    Public Event PictureChanged()

    Private Sub uctStaticBlueprintReceiverForDynamicBlueprintCreation_DragEnter(ByVal sender As Object,
                                                                                ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        ' Only data stored under clsEntityBP.AsString is accepted, which the DragDrop handler
        ' relies on when it casts without checking.
        If e.Data.GetDataPresent(clsEntityBP.AsString) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub uctStaticBlueprintReceiverForDynamicBlueprintCreation_DragDrop(ByVal sender As Object,
                                                                               ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim vlEntityBP As clsEntityBP = DirectCast(e.Data.GetData(clsEntityBP.AsString), clsEntityBP)
        subSetNewImage(vlEntityBP)
    End Sub

    Public gTileStates As clsSpriteTags
    Dim ToolTip1 As ToolTip

    Sub subInitiate(ByVal bvSpriteTags As clsSpriteTags, ByVal bvToolTip As String)
        Me.BorderStyle = BorderStyle.Fixed3D
        Me.Width = clsData.cTileWidthInPixels
        Me.Height = clsData.cTileHightInPixels
        Me.AllowDrop = True
        Me.Index = 0
        Me.gTileStates = bvSpriteTags
        ToolTip1 = New ToolTip
        ToolTip1.SetToolTip(Me, bvToolTip)
    End Sub


    Sub subSetNewImage(ByVal bvEntityBP As clsEntityBP)
        _EntityBP = bvEntityBP
        ' Image stays Nothing until this runs, which the owning control uses to tell filled states
        ' from empty ones.
        Me.Image = _EntityBP.GetStaticSprite.Image

        RaiseEvent PictureChanged()
    End Sub
End Class
