<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MergeSourceBaseControl
    Inherits BaseControl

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
        Me.Split = New System.Windows.Forms.SplitContainer()
        Me.tvData = New System.Windows.Forms.TreeView()
        CType(Me.Split, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Split.Panel2.SuspendLayout()
        Me.Split.SuspendLayout()
        Me.SuspendLayout()
        '
        'Split
        '
        Me.Split.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.Split.IsSplitterFixed = True
        Me.Split.Location = New System.Drawing.Point(0, 0)
        Me.Split.Name = "Split"
        Me.Split.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Split.Panel2
        '
        Me.Split.Panel2.Controls.Add(Me.tvData)
        Me.Split.Size = New System.Drawing.Size(350, 400)
        Me.Split.SplitterDistance = 200
        Me.Split.TabIndex = 5
        '
        'tvData
        '
        Me.tvData.CheckBoxes = True
        Me.tvData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvData.Location = New System.Drawing.Point(0, 0)
        Me.tvData.Name = "tvData"
        Me.tvData.Size = New System.Drawing.Size(350, 196)
        Me.tvData.TabIndex = 0
        '
        'MergeSourceBaseControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Split)
        Me.Name = "MergeSourceBaseControl"
        Me.Split.Panel2.ResumeLayout(False)
        CType(Me.Split, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Split As System.Windows.Forms.SplitContainer
    Friend WithEvents tvData As System.Windows.Forms.TreeView

End Class
