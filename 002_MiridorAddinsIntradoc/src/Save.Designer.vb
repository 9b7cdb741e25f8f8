<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Save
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Save))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.SAffaire = New TopSystem.Windows.Forms.Search()
        Me.lblDocs = New System.Windows.Forms.Label()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblPathFolder = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.btKeyWords = New System.Windows.Forms.Button()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.cbxPublic = New System.Windows.Forms.CheckBox()
        Me.cbxPrestation = New System.Windows.Forms.CheckBox()
        Me.PnlTypeFile = New System.Windows.Forms.Panel()
        Me.PnlActions = New System.Windows.Forms.Panel()
        Me.TrvFolders = New TopSystem.Windows.TreeView()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.btShowMail = New System.Windows.Forms.Button()
        Me.lblAffName = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 39.07455!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.92545!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPath, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TrvFolders, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel6, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 68.51852!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 31.48148!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 520.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(778, 586)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 27.85515!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 72.14484!))
        Me.TableLayoutPanel2.Controls.Add(Me.SAffaire, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDocs, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(298, 39)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'SAffaire
        '
        Me.SAffaire.BackColor = System.Drawing.Color.Transparent
        Me.SAffaire.Key = "aff_Code"
        Me.SAffaire.Lg = ""
        Me.SAffaire.Location = New System.Drawing.Point(86, 3)
        Me.SAffaire.Name = "SAffaire"
        Me.SAffaire.PSName = ""
        Me.SAffaire.Size = New System.Drawing.Size(209, 28)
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
        Me.lblDocs.Size = New System.Drawing.Size(76, 13)
        Me.lblDocs.TabIndex = 0
        Me.lblDocs.Text = "Numéro affaire"
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.Location = New System.Drawing.Point(3, 45)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(29, 13)
        Me.lblPath.TabIndex = 0
        Me.lblPath.Text = "Path"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lblPathFolder, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.lblFileName, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.lblComment, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.txtComment, 0, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel5, 0, 6)
        Me.TableLayoutPanel3.Controls.Add(Me.PnlTypeFile, 0, 7)
        Me.TableLayoutPanel3.Controls.Add(Me.PnlActions, 0, 8)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(307, 68)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 9
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 57.77778!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 42.22222!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 43.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 17.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 145.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(450, 509)
        Me.TableLayoutPanel3.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(193, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Choisissez un répertoire a votre gauche"
        '
        'lblPathFolder
        '
        Me.lblPathFolder.AutoSize = True
        Me.lblPathFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPathFolder.Location = New System.Drawing.Point(3, 45)
        Me.lblPathFolder.Name = "lblPathFolder"
        Me.lblPathFolder.Size = New System.Drawing.Size(64, 13)
        Me.lblPathFolder.TabIndex = 4
        Me.lblPathFolder.Text = "Path_Folder"
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(3, 77)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(283, 13)
        Me.lblFileName.TabIndex = 5
        Me.lblFileName.Text = "et donnez un nom au document dans le cadre ci-dessous :"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 67.75244!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 32.24756!))
        Me.TableLayoutPanel4.Controls.Add(Me.txtFileName, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.btKeyWords, 1, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 101)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(307, 31)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(3, 3)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(200, 20)
        Me.txtFileName.TabIndex = 0
        '
        'btKeyWords
        '
        Me.btKeyWords.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btKeyWords.Location = New System.Drawing.Point(210, 3)
        Me.btKeyWords.Name = "btKeyWords"
        Me.btKeyWords.Size = New System.Drawing.Size(94, 23)
        Me.btKeyWords.TabIndex = 12
        Me.btKeyWords.TabStop = False
        Me.btKeyWords.Text = "KeyWords"
        Me.btKeyWords.UseVisualStyleBackColor = True
        '
        'lblComment
        '
        Me.lblComment.AutoSize = True
        Me.lblComment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComment.Location = New System.Drawing.Point(3, 141)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(57, 13)
        Me.lblComment.TabIndex = 7
        Me.lblComment.Text = "Comment :"
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(3, 161)
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(300, 54)
        Me.txtComment.TabIndex = 1
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.6!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.4!))
        Me.TableLayoutPanel5.Controls.Add(Me.cbxPublic, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.cbxPrestation, 1, 0)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 226)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(383, 30)
        Me.TableLayoutPanel5.TabIndex = 2
        '
        'cbxPublic
        '
        Me.cbxPublic.AutoSize = True
        Me.cbxPublic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxPublic.Location = New System.Drawing.Point(3, 3)
        Me.cbxPublic.Name = "cbxPublic"
        Me.cbxPublic.Size = New System.Drawing.Size(55, 17)
        Me.cbxPublic.TabIndex = 0
        Me.cbxPublic.TabStop = False
        Me.cbxPublic.Text = "Public"
        Me.cbxPublic.UseVisualStyleBackColor = True
        '
        'cbxPrestation
        '
        Me.cbxPrestation.AutoSize = True
        Me.cbxPrestation.Checked = True
        Me.cbxPrestation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxPrestation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxPrestation.Location = New System.Drawing.Point(192, 3)
        Me.cbxPrestation.Name = "cbxPrestation"
        Me.cbxPrestation.Size = New System.Drawing.Size(103, 17)
        Me.cbxPrestation.TabIndex = 0
        Me.cbxPrestation.Text = "Saisie prestation"
        Me.cbxPrestation.UseVisualStyleBackColor = True
        '
        'PnlTypeFile
        '
        Me.PnlTypeFile.Location = New System.Drawing.Point(3, 262)
        Me.PnlTypeFile.Name = "PnlTypeFile"
        Me.PnlTypeFile.Size = New System.Drawing.Size(444, 98)
        Me.PnlTypeFile.TabIndex = 4
        '
        'PnlActions
        '
        Me.PnlActions.Location = New System.Drawing.Point(3, 366)
        Me.PnlActions.Name = "PnlActions"
        Me.PnlActions.Size = New System.Drawing.Size(444, 38)
        Me.PnlActions.TabIndex = 3
        '
        'TrvFolders
        '
        Me.TrvFolders.DataSource = Nothing
        Me.TrvFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrvFolders.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrvFolders.FullPath = Nothing
        Me.TrvFolders.KeyName = Nothing
        Me.TrvFolders.Location = New System.Drawing.Point(3, 68)
        Me.TrvFolders.Name = "TrvFolders"
        Me.TrvFolders.RelationName = Nothing
        Me.TrvFolders.SelectedNode = Nothing
        Me.TrvFolders.Size = New System.Drawing.Size(298, 515)
        Me.TrvFolders.TabIndex = 0
        Me.TrvFolders.ValueName = Nothing
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 2
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.btShowMail, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.lblAffName, 0, 0)
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(307, 3)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 1
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(313, 39)
        Me.TableLayoutPanel6.TabIndex = 10
        '
        'btShowMail
        '
        Me.btShowMail.Dock = System.Windows.Forms.DockStyle.Right
        Me.btShowMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btShowMail.Location = New System.Drawing.Point(168, 3)
        Me.btShowMail.Name = "btShowMail"
        Me.btShowMail.Size = New System.Drawing.Size(142, 33)
        Me.btShowMail.TabIndex = 9
        Me.btShowMail.TabStop = False
        Me.btShowMail.Text = "Afficher les e-mails"
        Me.btShowMail.UseVisualStyleBackColor = True
        Me.btShowMail.Visible = False
        '
        'lblAffName
        '
        Me.lblAffName.AutoSize = True
        Me.lblAffName.Location = New System.Drawing.Point(3, 8)
        Me.lblAffName.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.lblAffName.Name = "lblAffName"
        Me.lblAffName.Size = New System.Drawing.Size(0, 13)
        Me.lblAffName.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "folder_green.ico")
        Me.ImageList1.Images.SetKeyName(1, "folder_blue.ico")
        '
        'Save
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "Save"
        Me.Size = New System.Drawing.Size(760, 591)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents SAffaire As TopSystem.Windows.Forms.Search
    Friend WithEvents lblDocs As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents cbxPrestation As System.Windows.Forms.CheckBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblPathFolder As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents btKeyWords As System.Windows.Forms.Button
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbxPublic As System.Windows.Forms.CheckBox
    Friend WithEvents PnlTypeFile As System.Windows.Forms.Panel
    Friend WithEvents PnlActions As System.Windows.Forms.Panel
    Friend WithEvents TrvFolders As TopSystem.Windows.TreeView
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btShowMail As System.Windows.Forms.Button
    Friend WithEvents lblAffName As System.Windows.Forms.Label
End Class
