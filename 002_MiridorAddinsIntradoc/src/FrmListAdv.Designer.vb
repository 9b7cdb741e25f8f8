<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmListAdv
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
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmListAdv))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DgvAttachements = New System.Windows.Forms.DataGridView()
        Me.Check = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Ext = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cbxListMail = New System.Windows.Forms.CheckedListBox()
        Me.DgvMails = New System.Windows.Forms.DataGridView()
        Me.MailItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AffCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Path = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Comment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Attachement = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.cbxPathAttachment = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DgvAttachements, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvMails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "kde-folder-mail.ico")
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DgvAttachements, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cbxListMail, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DgvMails, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cbxPathAttachment, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 42.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 42.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(563, 461)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'DgvAttachements
        '
        Me.DgvAttachements.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DgvAttachements.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvAttachements.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Check, Me.DataGridViewTextBoxColumn1, Me.Ext, Me.DataGridViewTextBoxColumn3})
        Me.DgvAttachements.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgvAttachements.Location = New System.Drawing.Point(3, 258)
        Me.DgvAttachements.MultiSelect = False
        Me.DgvAttachements.Name = "DgvAttachements"
        Me.DgvAttachements.Size = New System.Drawing.Size(557, 179)
        Me.DgvAttachements.TabIndex = 3
        '
        'Check
        '
        Me.Check.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Check.FillWeight = 28.52036!
        Me.Check.Frozen = True
        Me.Check.HeaderText = ""
        Me.Check.MinimumWidth = 2
        Me.Check.Name = "Check"
        Me.Check.Width = 22
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn1.FillWeight = 128.9969!
        Me.DataGridViewTextBoxColumn1.Frozen = True
        Me.DataGridViewTextBoxColumn1.HeaderText = "Attachement"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 165
        '
        'Ext
        '
        Me.Ext.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Ext.FillWeight = 25.33502!
        Me.Ext.Frozen = True
        Me.Ext.HeaderText = "Ext"
        Me.Ext.Name = "Ext"
        Me.Ext.ReadOnly = True
        Me.Ext.Width = 35
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn3.FillWeight = 220.1476!
        Me.DataGridViewTextBoxColumn3.Frozen = True
        Me.DataGridViewTextBoxColumn3.HeaderText = "Chemin"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Width = 300
        '
        'cbxListMail
        '
        Me.cbxListMail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxListMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxListMail.FormattingEnabled = True
        Me.cbxListMail.HorizontalExtent = 3
        Me.cbxListMail.Items.AddRange(New Object() {"Même chemin ", "Même affaire"})
        Me.cbxListMail.Location = New System.Drawing.Point(3, 3)
        Me.cbxListMail.MultiColumn = True
        Me.cbxListMail.Name = "cbxListMail"
        Me.cbxListMail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbxListMail.Size = New System.Drawing.Size(557, 29)
        Me.cbxListMail.TabIndex = 0
        '
        'DgvMails
        '
        Me.DgvMails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvMails.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MailItem, Me.AffCode, Me.Path, Me.Comment, Me.Attachement})
        Me.DgvMails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgvMails.Location = New System.Drawing.Point(3, 38)
        Me.DgvMails.MultiSelect = False
        Me.DgvMails.Name = "DgvMails"
        Me.DgvMails.Size = New System.Drawing.Size(557, 179)
        Me.DgvMails.TabIndex = 1
        '
        'MailItem
        '
        Me.MailItem.HeaderText = "Mail"
        Me.MailItem.Name = "MailItem"
        Me.MailItem.ReadOnly = True
        Me.MailItem.Width = 79
        '
        'AffCode
        '
        Me.AffCode.HeaderText = "Affaire"
        Me.AffCode.Name = "AffCode"
        Me.AffCode.Width = 79
        '
        'Path
        '
        Me.Path.HeaderText = "Chemin"
        Me.Path.Name = "Path"
        Me.Path.Width = 79
        '
        'Comment
        '
        Me.Comment.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Comment.HeaderText = "Commentaire"
        Me.Comment.MinimumWidth = 30
        Me.Comment.Name = "Comment"
        '
        'Attachement
        '
        Me.Attachement.HeaderText = "Attach"
        Me.Attachement.MinimumWidth = 2
        Me.Attachement.Name = "Attachement"
        Me.Attachement.ReadOnly = True
        Me.Attachement.Width = 79
        '
        'cbxPathAttachment
        '
        Me.cbxPathAttachment.AutoSize = True
        Me.cbxPathAttachment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxPathAttachment.Location = New System.Drawing.Point(3, 223)
        Me.cbxPathAttachment.Name = "cbxPathAttachment"
        Me.cbxPathAttachment.Size = New System.Drawing.Size(169, 17)
        Me.cbxPathAttachment.TabIndex = 2
        Me.cbxPathAttachment.Text = "Pièces jointes – même dossier "
        Me.cbxPathAttachment.UseVisualStyleBackColor = True
        '
        'FrmListAdv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(563, 461)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmListAdv"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.DgvAttachements, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvMails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbxListMail As System.Windows.Forms.CheckedListBox
    Friend WithEvents DgvAttachements As System.Windows.Forms.DataGridView
    Friend WithEvents cbxPathAttachment As System.Windows.Forms.CheckBox
    Friend WithEvents DgvMails As System.Windows.Forms.DataGridView
    Friend WithEvents MailItem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AffCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Path As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Comment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Attachement As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Check As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ext As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
