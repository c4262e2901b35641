<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.pcbScreen1 = New System.Windows.Forms.PictureBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiShowMapEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiImportTileset = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblMouseLocation = New System.Windows.Forms.Label()
        Me.lblInsolation = New System.Windows.Forms.Label()
        Me.btnAdd1Day = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.btnAdd30Days = New System.Windows.Forms.Button()
        Me.lblUseWASD = New System.Windows.Forms.Label()
        Me.lblDaysLeftToAdd = New System.Windows.Forms.Label()
        Me.lblSeason = New System.Windows.Forms.Label()
        Me.lblTutorial = New System.Windows.Forms.Label()
        Me.lblFrameRate = New System.Windows.Forms.Label()
        CType(Me.pcbScreen1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pcbScreen1
        '
        Me.pcbScreen1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pcbScreen1.Location = New System.Drawing.Point(12, 62)
        Me.pcbScreen1.Name = "pcbScreen1"
        Me.pcbScreen1.Size = New System.Drawing.Size(523, 524)
        Me.pcbScreen1.TabIndex = 2
        Me.pcbScreen1.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(582, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(50, 20)
        Me.ToolStripMenuItem1.Text = "Menu"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiShowMapEditor, Me.tsmiImportTileset})
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem3.Text = "Editor"
        '
        'tsmiShowMapEditor
        '
        Me.tsmiShowMapEditor.Name = "tsmiShowMapEditor"
        Me.tsmiShowMapEditor.Size = New System.Drawing.Size(164, 22)
        Me.tsmiShowMapEditor.Text = "Show map editor"
        '
        'tsmiImportTileset
        '
        Me.tsmiImportTileset.Name = "tsmiImportTileset"
        Me.tsmiImportTileset.Size = New System.Drawing.Size(164, 22)
        Me.tsmiImportTileset.Text = "Import tileset"
        '
        'lblMouseLocation
        '
        Me.lblMouseLocation.AutoSize = True
        Me.lblMouseLocation.Location = New System.Drawing.Point(351, 29)
        Me.lblMouseLocation.Name = "lblMouseLocation"
        Me.lblMouseLocation.Size = New System.Drawing.Size(90, 13)
        Me.lblMouseLocation.TabIndex = 4
        Me.lblMouseLocation.Text = "lblMouseLocation"
        '
        'lblInsolation
        '
        Me.lblInsolation.AutoSize = True
        Me.lblInsolation.Location = New System.Drawing.Point(196, 621)
        Me.lblInsolation.Name = "lblInsolation"
        Me.lblInsolation.Size = New System.Drawing.Size(55, 13)
        Me.lblInsolation.TabIndex = 7
        Me.lblInsolation.Text = "Insolation:"
        '
        'btnAdd1Day
        '
        Me.btnAdd1Day.Location = New System.Drawing.Point(15, 621)
        Me.btnAdd1Day.Name = "btnAdd1Day"
        Me.btnAdd1Day.Size = New System.Drawing.Size(76, 23)
        Me.btnAdd1Day.TabIndex = 8
        Me.btnAdd1Day.Text = "Add day"
        Me.btnAdd1Day.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(196, 656)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Solar cycle: -+1%"
        Me.Label1.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(196, 675)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Cloud coverage: 20%"
        Me.Label2.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(194, 698)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Temperature: 18,34 C"
        Me.Label3.Visible = False
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(12, 598)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(96, 13)
        Me.lblDate.TabIndex = 13
        Me.lblDate.Text = "Date: yyyy/MM/dd"
        '
        'btnAdd30Days
        '
        Me.btnAdd30Days.Location = New System.Drawing.Point(15, 650)
        Me.btnAdd30Days.Name = "btnAdd30Days"
        Me.btnAdd30Days.Size = New System.Drawing.Size(76, 23)
        Me.btnAdd30Days.TabIndex = 14
        Me.btnAdd30Days.Text = "Add 30 days"
        Me.btnAdd30Days.UseVisualStyleBackColor = True
        '
        'lblUseWASD
        '
        Me.lblUseWASD.AutoSize = True
        Me.lblUseWASD.Location = New System.Drawing.Point(12, 46)
        Me.lblUseWASD.Name = "lblUseWASD"
        Me.lblUseWASD.Size = New System.Drawing.Size(204, 13)
        Me.lblUseWASD.TabIndex = 15
        Me.lblUseWASD.Text = "Use ""w"", ""a"", ""s"" or ""d"" to scroll the map."
        '
        'lblDaysLeftToAdd
        '
        Me.lblDaysLeftToAdd.AutoSize = True
        Me.lblDaysLeftToAdd.Location = New System.Drawing.Point(97, 655)
        Me.lblDaysLeftToAdd.Name = "lblDaysLeftToAdd"
        Me.lblDaysLeftToAdd.Size = New System.Drawing.Size(30, 13)
        Me.lblDaysLeftToAdd.TabIndex = 16
        Me.lblDaysLeftToAdd.Text = "1/30"
        Me.lblDaysLeftToAdd.Visible = False
        '
        'lblSeason
        '
        Me.lblSeason.AutoSize = True
        Me.lblSeason.Location = New System.Drawing.Point(194, 598)
        Me.lblSeason.Name = "lblSeason"
        Me.lblSeason.Size = New System.Drawing.Size(46, 13)
        Me.lblSeason.TabIndex = 17
        Me.lblSeason.Text = "Season:"
        '
        'lblTutorial
        '
        Me.lblTutorial.AutoSize = True
        Me.lblTutorial.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblTutorial.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTutorial.Location = New System.Drawing.Point(30, 86)
        Me.lblTutorial.Name = "lblTutorial"
        Me.lblTutorial.Size = New System.Drawing.Size(500, 210)
        Me.lblTutorial.TabIndex = 18
        Me.lblTutorial.Text = resources.GetString("lblTutorial.Text")
        '
        'lblFrameRate
        '
        Me.lblFrameRate.AutoSize = True
        Me.lblFrameRate.Location = New System.Drawing.Point(212, 29)
        Me.lblFrameRate.Name = "lblFrameRate"
        Me.lblFrameRate.Size = New System.Drawing.Size(69, 13)
        Me.lblFrameRate.TabIndex = 19
        Me.lblFrameRate.Text = "lblFrameRate"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(582, 771)
        Me.Controls.Add(Me.lblFrameRate)
        Me.Controls.Add(Me.lblTutorial)
        Me.Controls.Add(Me.lblSeason)
        Me.Controls.Add(Me.lblDaysLeftToAdd)
        Me.Controls.Add(Me.lblUseWASD)
        Me.Controls.Add(Me.btnAdd30Days)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnAdd1Day)
        Me.Controls.Add(Me.lblInsolation)
        Me.Controls.Add(Me.lblMouseLocation)
        Me.Controls.Add(Me.pcbScreen1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.ShowIcon = False
        Me.Text = "Wateland Generations"
        CType(Me.pcbScreen1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pcbScreen1 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiShowMapEditor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblMouseLocation As System.Windows.Forms.Label
    Friend WithEvents tsmiImportTileset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblInsolation As System.Windows.Forms.Label
    Friend WithEvents btnAdd1Day As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents btnAdd30Days As System.Windows.Forms.Button
    Friend WithEvents lblUseWASD As System.Windows.Forms.Label
    Friend WithEvents lblDaysLeftToAdd As System.Windows.Forms.Label
    Friend WithEvents lblSeason As System.Windows.Forms.Label
    Friend WithEvents lblTutorial As System.Windows.Forms.Label
    Friend WithEvents lblFrameRate As System.Windows.Forms.Label

End Class
