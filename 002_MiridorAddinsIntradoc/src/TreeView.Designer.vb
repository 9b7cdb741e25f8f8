<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TreeView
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
        Me.TrvPath = New TopSystem.Windows.TreeView
        Me.btSelect = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TrvPath
        '
        Me.TrvPath.DataSource = Nothing
        Me.TrvPath.Dock = System.Windows.Forms.DockStyle.Top
        Me.TrvPath.FullPath = Nothing
        Me.TrvPath.KeyName = Nothing
        Me.TrvPath.Location = New System.Drawing.Point(0, 0)
        Me.TrvPath.Name = "TrvPath"
        Me.TrvPath.RelationName = Nothing
        Me.TrvPath.SelectedNode = Nothing
        Me.TrvPath.Size = New System.Drawing.Size(354, 480)
        Me.TrvPath.TabIndex = 0
        Me.TrvPath.ValueName = Nothing
        '
        'btSelect
        '
        Me.btSelect.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btSelect.Location = New System.Drawing.Point(0, 486)
        Me.btSelect.Name = "btSelect"
        Me.btSelect.Size = New System.Drawing.Size(354, 25)
        Me.btSelect.TabIndex = 1
        Me.btSelect.Text = "Sélectionner"
        Me.btSelect.UseVisualStyleBackColor = True
        '
        'TreeView
        '
        Me.AcceptButton = Me.btSelect
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(354, 511)
        Me.Controls.Add(Me.btSelect)
        Me.Controls.Add(Me.TrvPath)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TreeView"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TreeView"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TrvPath As TopSystem.Windows.TreeView
    Friend WithEvents btSelect As System.Windows.Forms.Button
End Class
