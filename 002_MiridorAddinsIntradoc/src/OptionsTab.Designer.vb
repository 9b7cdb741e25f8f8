<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsTab
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Me.Tabs = New System.Windows.Forms.TabControl()
        Me.TabSave = New System.Windows.Forms.TabPage()
        Me.Save1 = New Miridor.Addins.Intradoc.Save()
        Me.TabPrest = New System.Windows.Forms.TabPage()
        Me.Prestation1 = New Miridor.Addins.Intradoc.Prestation()
        Me.Tabs.SuspendLayout()
        Me.TabSave.SuspendLayout()
        Me.TabPrest.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tabs
        '
        Me.Tabs.Controls.Add(Me.TabSave)
        Me.Tabs.Controls.Add(Me.TabPrest)
        Me.Tabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tabs.Location = New System.Drawing.Point(0, 0)
        Me.Tabs.Name = "Tabs"
        Me.Tabs.SelectedIndex = 0
        Me.Tabs.Size = New System.Drawing.Size(718, 644)
        Me.Tabs.TabIndex = 0
        '
        'TabSave
        '
        Me.TabSave.Controls.Add(Me.Save1)
        Me.TabSave.Location = New System.Drawing.Point(4, 22)
        Me.TabSave.Name = "TabSave"
        Me.TabSave.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSave.Size = New System.Drawing.Size(710, 618)
        Me.TabSave.TabIndex = 0
        Me.TabSave.Text = "Enregistrer sous"
        Me.TabSave.UseVisualStyleBackColor = True
        '
        'Save1
        '
        Me.Save1.aff_code = ""
        Me.Save1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Save1.Location = New System.Drawing.Point(3, 3)
        Me.Save1.mode = Nothing
        Me.Save1.Name = "Save1"
        Me.Save1.Size = New System.Drawing.Size(704, 612)
        Me.Save1.TabIndex = 0
        '
        'TabPrest
        '
        Me.TabPrest.Controls.Add(Me.Prestation1)
        Me.TabPrest.Location = New System.Drawing.Point(4, 22)
        Me.TabPrest.Name = "TabPrest"
        Me.TabPrest.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPrest.Size = New System.Drawing.Size(710, 618)
        Me.TabPrest.TabIndex = 1
        Me.TabPrest.Text = "Prestation"
        Me.TabPrest.UseVisualStyleBackColor = True
        '
        'Prestation1
        '
        Me.Prestation1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Prestation1.Location = New System.Drawing.Point(3, 3)
        Me.Prestation1.Name = "Prestation1"
        Me.Prestation1.Size = New System.Drawing.Size(704, 612)
        Me.Prestation1.TabIndex = 0
        '
        'OptionsTab
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Tabs)
        Me.Name = "OptionsTab"
        Me.Size = New System.Drawing.Size(718, 644)
        Me.Tabs.ResumeLayout(False)
        Me.TabSave.ResumeLayout(False)
        Me.TabPrest.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Tabs As System.Windows.Forms.TabControl
    Friend WithEvents TabSave As System.Windows.Forms.TabPage
    Friend WithEvents TabPrest As System.Windows.Forms.TabPage
    Friend WithEvents Save1 As Save
    Friend WithEvents Prestation1 As Prestation

End Class
