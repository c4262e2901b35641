<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMapEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pcbStaticTiles = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblMouseLocation = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbTileSetName = New System.Windows.Forms.ComboBox()
        Me.pcbDynamicTiles = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbShowSeason = New System.Windows.Forms.ComboBox()
        Me.cmsDynamicTile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiViewImages = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.UctCreateNewDynamicTile1 = New Main.uctCreateNewDynamicTile()
        CType(Me.pcbStaticTiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.pcbDynamicTiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsDynamicTile.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pcbStaticTiles
        '
        Me.pcbStaticTiles.Location = New System.Drawing.Point(0, 0)
        Me.pcbStaticTiles.Name = "pcbStaticTiles"
        Me.pcbStaticTiles.Size = New System.Drawing.Size(1050, 1050)
        Me.pcbStaticTiles.TabIndex = 0
        Me.pcbStaticTiles.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.pcbStaticTiles)
        Me.Panel1.Location = New System.Drawing.Point(11, 194)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(775, 463)
        Me.Panel1.TabIndex = 1
        '
        'lblMouseLocation
        '
        Me.lblMouseLocation.AutoSize = True
        Me.lblMouseLocation.Location = New System.Drawing.Point(10, 93)
        Me.lblMouseLocation.Name = "lblMouseLocation"
        Me.lblMouseLocation.Size = New System.Drawing.Size(90, 13)
        Me.lblMouseLocation.TabIndex = 2
        Me.lblMouseLocation.Text = "lblMouseLocation"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.UctCreateNewDynamicTile1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmbTileSetName)
        Me.GroupBox1.Controls.Add(Me.lblMouseLocation)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbShowSeason)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(816, 669)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Selected Tileset"
        '
        'cmbTileSetName
        '
        Me.cmbTileSetName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTileSetName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbTileSetName.Location = New System.Drawing.Point(99, 43)
        Me.cmbTileSetName.Name = "cmbTileSetName"
        Me.cmbTileSetName.Size = New System.Drawing.Size(121, 21)
        Me.cmbTileSetName.TabIndex = 6
        '
        'pcbDynamicTiles
        '
        Me.pcbDynamicTiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pcbDynamicTiles.Location = New System.Drawing.Point(6, 19)
        Me.pcbDynamicTiles.Name = "pcbDynamicTiles"
        Me.pcbDynamicTiles.Size = New System.Drawing.Size(419, 50)
        Me.pcbDynamicTiles.TabIndex = 4
        Me.pcbDynamicTiles.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Season:"
        Me.Label1.Visible = False
        '
        'cmbShowSeason
        '
        Me.cmbShowSeason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbShowSeason.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbShowSeason.Location = New System.Drawing.Point(99, 16)
        Me.cmbShowSeason.Name = "cmbShowSeason"
        Me.cmbShowSeason.Size = New System.Drawing.Size(121, 21)
        Me.cmbShowSeason.TabIndex = 2
        Me.cmbShowSeason.Visible = False
        '
        'cmsDynamicTile
        '
        Me.cmsDynamicTile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiViewImages})
        Me.cmsDynamicTile.Name = "cmsDynamicTile"
        Me.cmsDynamicTile.Size = New System.Drawing.Size(141, 26)
        '
        'tsmiViewImages
        '
        Me.tsmiViewImages.Name = "tsmiViewImages"
        Me.tsmiViewImages.Size = New System.Drawing.Size(140, 22)
        Me.tsmiViewImages.Text = "View images"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 178)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Static Tiles:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.pcbDynamicTiles)
        Me.GroupBox2.Location = New System.Drawing.Point(276, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(431, 73)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Available Dynamic Tiles"
        '
        'UctCreateNewDynamicTile1
        '
        Me.UctCreateNewDynamicTile1.Location = New System.Drawing.Point(276, 85)
        Me.UctCreateNewDynamicTile1.Name = "UctCreateNewDynamicTile1"
        Me.UctCreateNewDynamicTile1.Size = New System.Drawing.Size(431, 106)
        Me.UctCreateNewDynamicTile1.TabIndex = 8
        '
        'frmMapEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(926, 698)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmMapEditor"
        Me.Text = "MapEditor"
        CType(Me.pcbStaticTiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.pcbDynamicTiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsDynamicTile.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pcbStaticTiles As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblMouseLocation As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbShowSeason As System.Windows.Forms.ComboBox
    Friend WithEvents pcbDynamicTiles As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbTileSetName As System.Windows.Forms.ComboBox
    Friend WithEvents cmsDynamicTile As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiViewImages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents UctCreateNewDynamicTile1 As uctCreateNewDynamicTile
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
End Class
