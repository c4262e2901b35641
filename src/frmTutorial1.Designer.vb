<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTutorial1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTutorial1))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.llblIndex = New System.Windows.Forms.LinkLabel()
        Me.llblQuick = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(469, 52)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'llblIndex
        '
        Me.llblIndex.AutoSize = True
        Me.llblIndex.Location = New System.Drawing.Point(59, 154)
        Me.llblIndex.Name = "llblIndex"
        Me.llblIndex.Size = New System.Drawing.Size(376, 13)
        Me.llblIndex.TabIndex = 1
        Me.llblIndex.TabStop = True
        Me.llblIndex.Text = "http://wiki.wastelandgenerations.com/index.php/Assets:_Version_2018-01-25"
        '
        'llblQuick
        '
        Me.llblQuick.AutoSize = True
        Me.llblQuick.Location = New System.Drawing.Point(105, 99)
        Me.llblQuick.Name = "llblQuick"
        Me.llblQuick.Size = New System.Drawing.Size(301, 13)
        Me.llblQuick.TabIndex = 2
        Me.llblQuick.TabStop = True
        Me.llblQuick.Text = "https://opengameart.org/sites/default/files/LPC_Terrain_0.zip"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(145, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(188, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Quick link to zip file containing picture:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(59, 137)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(368, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Link to the wiki of this game were there is a list of more links to more pictures" &
    ":"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(72, 190)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(355, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "I got the picture file, it's on my desktop or something, lets go!"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmTutorial1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(501, 238)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.llblQuick)
        Me.Controls.Add(Me.llblIndex)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTutorial1"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Tutorial"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents llblIndex As System.Windows.Forms.LinkLabel
    Friend WithEvents llblQuick As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
