<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uctCreateNewDynamicTile
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblAmoutSpritesSelected = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblNewClassInfo = New System.Windows.Forms.Label()
        Me.cmbClass = New System.Windows.Forms.ComboBox()
        Me.flpNewTiles = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblAmoutSpritesSelected)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.lblNewClassInfo)
        Me.GroupBox2.Controls.Add(Me.cmbClass)
        Me.GroupBox2.Controls.Add(Me.flpNewTiles)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(431, 106)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Create new Dynamic Tile"
        '
        'lblAmoutSpritesSelected
        '
        Me.lblAmoutSpritesSelected.AutoSize = True
        Me.lblAmoutSpritesSelected.Location = New System.Drawing.Point(6, 48)
        Me.lblAmoutSpritesSelected.Name = "lblAmoutSpritesSelected"
        Me.lblAmoutSpritesSelected.Size = New System.Drawing.Size(106, 13)
        Me.lblAmoutSpritesSelected.TabIndex = 20
        Me.lblAmoutSpritesSelected.Text = "0/99 sprites selected"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(95, 17)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(57, 23)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "Create"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lblNewClassInfo
        '
        Me.lblNewClassInfo.Location = New System.Drawing.Point(168, 11)
        Me.lblNewClassInfo.Name = "lblNewClassInfo"
        Me.lblNewClassInfo.Size = New System.Drawing.Size(257, 85)
        Me.lblNewClassInfo.TabIndex = 14
        Me.lblNewClassInfo.Text = "Label3"
        '
        'cmbClass
        '
        Me.cmbClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClass.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbClass.Location = New System.Drawing.Point(6, 19)
        Me.cmbClass.Name = "cmbClass"
        Me.cmbClass.Size = New System.Drawing.Size(83, 21)
        Me.cmbClass.TabIndex = 9
        '
        'flpNewTiles
        '
        Me.flpNewTiles.Location = New System.Drawing.Point(6, 64)
        Me.flpNewTiles.Name = "flpNewTiles"
        Me.flpNewTiles.Size = New System.Drawing.Size(152, 36)
        Me.flpNewTiles.TabIndex = 21
        '
        'uctCreateNewDynamicTile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "uctCreateNewDynamicTile"
        Me.Size = New System.Drawing.Size(431, 107)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblNewClassInfo As System.Windows.Forms.Label
    Friend WithEvents cmbClass As System.Windows.Forms.ComboBox
    Friend WithEvents lblAmoutSpritesSelected As System.Windows.Forms.Label
    Friend WithEvents flpNewTiles As System.Windows.Forms.FlowLayoutPanel

End Class
