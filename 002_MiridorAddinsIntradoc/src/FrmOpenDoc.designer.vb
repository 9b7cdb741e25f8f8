<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOpenDoc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmOpenDoc))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TrvFolders = New TopSystem.Windows.TreeView()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.SAffaire = New TopSystem.Windows.Forms.Search()
        Me.lblDocs = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.DGFolder = New System.Windows.Forms.DataGridView()
        Me.selectFile = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.NameFile = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Ext = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Comment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dCreate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dUpdate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.BtAdd = New System.Windows.Forms.Button()
        Me.BtCancel = New System.Windows.Forms.Button()
        Me.lblAffName = New System.Windows.Forms.Label()
        Me.ProgressLoad = New System.Windows.Forms.ProgressBar()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.DGFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "folder_green.ico")
        Me.ImageList1.Images.SetKeyName(1, "folder_blue.ico")
        '
        'TrvFolders
        '
        Me.TrvFolders.DataSource = Nothing
        Me.TrvFolders.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrvFolders.FullPath = Nothing
        Me.TrvFolders.KeyName = Nothing
        Me.TrvFolders.Location = New System.Drawing.Point(3, 94)
        Me.TrvFolders.Name = "TrvFolders"
        Me.TrvFolders.RelationName = Nothing
        Me.TrvFolders.SelectedNode = Nothing
        Me.TrvFolders.Size = New System.Drawing.Size(322, 515)
        Me.TrvFolders.TabIndex = 0
        Me.TrvFolders.ValueName = Nothing
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.Location = New System.Drawing.Point(3, 63)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(37, 17)
        Me.lblPath.TabIndex = 0
        Me.lblPath.Text = "Path"
        '
        'SAffaire
        '
        Me.SAffaire.BackColor = System.Drawing.Color.Transparent
        Me.SAffaire.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SAffaire.Key = "aff_Code"
        Me.SAffaire.Lg = ""
        Me.SAffaire.Location = New System.Drawing.Point(115, 3)
        Me.SAffaire.Name = "SAffaire"
        Me.SAffaire.PSName = ""
        Me.SAffaire.Size = New System.Drawing.Size(204, 28)
        Me.SAffaire.SysDep = ""
        Me.SAffaire.TabIndex = 0
        Me.SAffaire.User = Nothing
        '
        'lblDocs
        '
        Me.lblDocs.AutoSize = True
        Me.lblDocs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDocs.Location = New System.Drawing.Point(3, 8)
        Me.lblDocs.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.lblDocs.Name = "lblDocs"
        Me.lblDocs.Size = New System.Drawing.Size(102, 17)
        Me.lblDocs.TabIndex = 0
        Me.lblDocs.Text = "Numéro affaire"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.78261!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.21739!))
        Me.TableLayoutPanel2.Controls.Add(Me.SAffaire, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDocs, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(323, 57)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.74129!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.25871!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPath, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TrvFolders, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblAffName, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ProgressLoad, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 68.51852!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 31.48148!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 520.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(947, 612)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.DGFolder, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 0, 2)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(332, 94)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 97.28033!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 2.719665!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(612, 515)
        Me.TableLayoutPanel3.TabIndex = 11
        '
        'DGFolder
        '
        Me.DGFolder.AllowUserToAddRows = False
        Me.DGFolder.AllowUserToDeleteRows = False
        Me.DGFolder.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGFolder.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.DGFolder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGFolder.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.selectFile, Me.NameFile, Me.Ext, Me.Comment, Me.dCreate, Me.dUpdate})
        Me.DGFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGFolder.Location = New System.Drawing.Point(3, 3)
        Me.DGFolder.Name = "DGFolder"
        Me.DGFolder.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGFolder.ShowCellErrors = False
        Me.DGFolder.ShowEditingIcon = False
        Me.DGFolder.ShowRowErrors = False
        Me.DGFolder.Size = New System.Drawing.Size(606, 459)
        Me.DGFolder.TabIndex = 0
        '
        'selectFile
        '
        Me.selectFile.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.selectFile.FillWeight = 83.45178!
        Me.selectFile.HeaderText = ""
        Me.selectFile.Name = "selectFile"
        Me.selectFile.Width = 30
        '
        'NameFile
        '
        Me.NameFile.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.NameFile.FillWeight = 83.45178!
        Me.NameFile.HeaderText = "Nom"
        Me.NameFile.Name = "NameFile"
        Me.NameFile.ReadOnly = True
        Me.NameFile.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.NameFile.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Ext
        '
        Me.Ext.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Ext.FillWeight = 182.7411!
        Me.Ext.HeaderText = ""
        Me.Ext.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Stretch
        Me.Ext.Name = "Ext"
        Me.Ext.ReadOnly = True
        Me.Ext.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Ext.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Ext.Width = 30
        '
        'Comment
        '
        Me.Comment.FillWeight = 83.45178!
        Me.Comment.HeaderText = "Commentaire"
        Me.Comment.Name = "Comment"
        Me.Comment.ReadOnly = True
        '
        'dCreate
        '
        Me.dCreate.FillWeight = 83.45178!
        Me.dCreate.HeaderText = "Crée"
        Me.dCreate.Name = "dCreate"
        Me.dCreate.ReadOnly = True
        '
        'dUpdate
        '
        Me.dUpdate.FillWeight = 83.45178!
        Me.dUpdate.HeaderText = "Modifié le"
        Me.dUpdate.Name = "dUpdate"
        Me.dUpdate.ReadOnly = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.BtAdd, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.BtCancel, 1, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 481)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(606, 31)
        Me.TableLayoutPanel4.TabIndex = 2
        '
        'BtAdd
        '
        Me.BtAdd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtAdd.Enabled = False
        Me.BtAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAdd.Location = New System.Drawing.Point(3, 3)
        Me.BtAdd.Name = "BtAdd"
        Me.BtAdd.Size = New System.Drawing.Size(297, 25)
        Me.BtAdd.TabIndex = 0
        Me.BtAdd.Text = "Ajouter"
        Me.BtAdd.UseVisualStyleBackColor = True
        '
        'BtCancel
        '
        Me.BtCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancel.Location = New System.Drawing.Point(306, 3)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(297, 25)
        Me.BtCancel.TabIndex = 1
        Me.BtCancel.Text = "Annuler"
        Me.BtCancel.UseVisualStyleBackColor = True
        '
        'lblAffName
        '
        Me.lblAffName.AutoSize = True
        Me.lblAffName.Location = New System.Drawing.Point(332, 8)
        Me.lblAffName.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.lblAffName.Name = "lblAffName"
        Me.lblAffName.Size = New System.Drawing.Size(0, 15)
        Me.lblAffName.TabIndex = 12
        '
        'ProgressLoad
        '
        Me.ProgressLoad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProgressLoad.Location = New System.Drawing.Point(332, 66)
        Me.ProgressLoad.Name = "ProgressLoad"
        Me.ProgressLoad.Size = New System.Drawing.Size(612, 22)
        Me.ProgressLoad.TabIndex = 13
        Me.ProgressLoad.Visible = False
        '
        'FrmOpenDoc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(947, 612)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmOpenDoc"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        CType(Me.DGFolder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TrvFolders As TopSystem.Windows.TreeView
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents SAffaire As TopSystem.Windows.Forms.Search
    Friend WithEvents lblDocs As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DGFolder As System.Windows.Forms.DataGridView
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BtAdd As System.Windows.Forms.Button
    Friend WithEvents BtCancel As System.Windows.Forms.Button
    Friend WithEvents lblAffName As System.Windows.Forms.Label
    Friend WithEvents ProgressLoad As System.Windows.Forms.ProgressBar
    Friend WithEvents selectFile As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents NameFile As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ext As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Comment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dCreate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dUpdate As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
