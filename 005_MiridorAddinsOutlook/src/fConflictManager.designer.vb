<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fConflictManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fConflictManager))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.btSync = New System.Windows.Forms.Button()
        Me.btSkip = New System.Windows.Forms.Button()
        Me.cbxApplyForAll = New System.Windows.Forms.CheckBox()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(12, 12)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(1104, 444)
        Me.DataGridView1.TabIndex = 0
        '
        'btSync
        '
        Me.btSync.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSync.Location = New System.Drawing.Point(1024, 462)
        Me.btSync.Name = "btSync"
        Me.btSync.Size = New System.Drawing.Size(92, 23)
        Me.btSync.TabIndex = 1
        Me.btSync.Text = "Synchronize"
        Me.btSync.UseVisualStyleBackColor = True
        '
        'btSkip
        '
        Me.btSkip.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSkip.Location = New System.Drawing.Point(943, 462)
        Me.btSkip.Name = "btSkip"
        Me.btSkip.Size = New System.Drawing.Size(75, 23)
        Me.btSkip.TabIndex = 2
        Me.btSkip.Text = "Skip"
        Me.btSkip.UseVisualStyleBackColor = True
        '
        'cbxApplyForAll
        '
        Me.cbxApplyForAll.AutoSize = True
        Me.cbxApplyForAll.Location = New System.Drawing.Point(692, 465)
        Me.cbxApplyForAll.Name = "cbxApplyForAll"
        Me.cbxApplyForAll.Size = New System.Drawing.Size(183, 19)
        Me.cbxApplyForAll.TabIndex = 3
        Me.cbxApplyForAll.Text = "Appliquer ce choix pour tous"
        Me.cbxApplyForAll.UseVisualStyleBackColor = True
        '
        'fConflictManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1128, 497)
        Me.Controls.Add(Me.cbxApplyForAll)
        Me.Controls.Add(Me.btSkip)
        Me.Controls.Add(Me.btSync)
        Me.Controls.Add(Me.DataGridView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fConflictManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fConflictManager"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents btSync As System.Windows.Forms.Button
    Friend WithEvents btSkip As System.Windows.Forms.Button
    Friend WithEvents cbxApplyForAll As System.Windows.Forms.CheckBox
End Class
