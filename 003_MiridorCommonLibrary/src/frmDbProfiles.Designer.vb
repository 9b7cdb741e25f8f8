<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDbProfiles
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée en utilisant le Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDbProfiles))
        Me.LargeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SmallImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbList = New System.Windows.Forms.ToolStripButton()
        Me.tsbSmall = New System.Windows.Forms.ToolStripButton()
        Me.tsbLarge = New System.Windows.Forms.ToolStripButton()
        Me.tsbDetails = New System.Windows.Forms.ToolStripButton()
        Me.lvProfiles = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LargeImageList
        '
        Me.LargeImageList.ImageStream = CType(resources.GetObject("LargeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LargeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.LargeImageList.Images.SetKeyName(0, "sqldb.jpg")
        '
        'SmallImageList
        '
        Me.SmallImageList.ImageStream = CType(resources.GetObject("SmallImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SmallImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.SmallImageList.Images.SetKeyName(0, "sqldb.jpg")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbList, Me.tsbSmall, Me.tsbLarge, Me.tsbDetails})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 176)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(304, 25)
        Me.ToolStrip1.TabIndex = 10
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbList
        '
        Me.tsbList.Image = CType(resources.GetObject("tsbList.Image"), System.Drawing.Image)
        Me.tsbList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbList.Name = "tsbList"
        Me.tsbList.Size = New System.Drawing.Size(45, 22)
        Me.tsbList.Text = "List"
        '
        'tsbSmall
        '
        Me.tsbSmall.Image = CType(resources.GetObject("tsbSmall.Image"), System.Drawing.Image)
        Me.tsbSmall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSmall.Name = "tsbSmall"
        Me.tsbSmall.Size = New System.Drawing.Size(87, 22)
        Me.tsbSmall.Text = "Small Icons"
        '
        'tsbLarge
        '
        Me.tsbLarge.Image = CType(resources.GetObject("tsbLarge.Image"), System.Drawing.Image)
        Me.tsbLarge.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLarge.Name = "tsbLarge"
        Me.tsbLarge.Size = New System.Drawing.Size(87, 22)
        Me.tsbLarge.Text = "Large Icons"
        '
        'tsbDetails
        '
        Me.tsbDetails.Image = CType(resources.GetObject("tsbDetails.Image"), System.Drawing.Image)
        Me.tsbDetails.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDetails.Name = "tsbDetails"
        Me.tsbDetails.Size = New System.Drawing.Size(62, 22)
        Me.tsbDetails.Text = "Details"
        '
        'lvProfiles
        '
        Me.lvProfiles.Alignment = System.Windows.Forms.ListViewAlignment.SnapToGrid
        Me.lvProfiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader9})
        Me.lvProfiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvProfiles.FullRowSelect = True
        Me.lvProfiles.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvProfiles.LargeImageList = Me.LargeImageList
        Me.lvProfiles.Location = New System.Drawing.Point(0, 0)
        Me.lvProfiles.MultiSelect = False
        Me.lvProfiles.Name = "lvProfiles"
        Me.lvProfiles.Size = New System.Drawing.Size(304, 176)
        Me.lvProfiles.SmallImageList = Me.SmallImageList
        Me.lvProfiles.TabIndex = 11
        Me.lvProfiles.UseCompatibleStateImageBehavior = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Profile"
        Me.ColumnHeader1.Width = 100
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Server"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Database"
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Integrated Login"
        '
        'frmDbProfiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 201)
        Me.ControlBox = False
        Me.Controls.Add(Me.lvProfiles)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDbProfiles"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choose your database ..."
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SmallImageList As System.Windows.Forms.ImageList
    Friend WithEvents LargeImageList As System.Windows.Forms.ImageList
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbList As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSmall As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLarge As System.Windows.Forms.ToolStripButton
    Friend WithEvents lvProfiles As System.Windows.Forms.ListView
    Friend WithEvents tsbDetails As System.Windows.Forms.ToolStripButton
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
End Class
