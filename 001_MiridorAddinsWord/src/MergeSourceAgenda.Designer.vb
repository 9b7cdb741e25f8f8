<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MergeSourceAgenda
    Inherits MergeSourceBaseControl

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
        Me.txtIdOld = New System.Windows.Forms.TextBox()
        Me.txtIdNew = New System.Windows.Forms.TextBox()
        CType(Me.Split, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Split.Panel1.SuspendLayout()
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
        'Split.Panel1
        '
        Me.Split.Panel1.Controls.Add(Me.txtIdOld)
        Me.Split.Panel1.Controls.Add(Me.txtIdNew)
        Me.Split.Size = New System.Drawing.Size(350, 400)
        Me.Split.SplitterDistance = 30
        Me.Split.TabIndex = 5
        '
        'Split.Panel2
        '
        Me.Split.Panel2.Controls.Add(Me.tvData)
        Me.Split.Size = New System.Drawing.Size(350, 400)
        '
        'txtIdOld
        '
        Me.txtIdOld.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIdOld.Location = New System.Drawing.Point(179, 3)
        Me.txtIdOld.Name = "txtIdOld"
        Me.txtIdOld.Size = New System.Drawing.Size(168, 20)
        Me.txtIdOld.TabIndex = 1
        '
        'txtIdNew
        '
        Me.txtIdNew.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIdNew.Location = New System.Drawing.Point(3, 3)
        Me.txtIdNew.Name = "txtIdNew"
        Me.txtIdNew.Size = New System.Drawing.Size(170, 20)
        Me.txtIdNew.TabIndex = 0
        '
        'MergeSourceAgenda
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Split)
        Me.Name = "MergeSourceAgenda"
        Me.Controls.SetChildIndex(Me.Split, 0)
        Me.Split.Panel1.ResumeLayout(False)
        Me.Split.Panel1.PerformLayout()
        CType(Me.Split, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtIdOld As System.Windows.Forms.TextBox
    Friend WithEvents txtIdNew As System.Windows.Forms.TextBox

End Class
