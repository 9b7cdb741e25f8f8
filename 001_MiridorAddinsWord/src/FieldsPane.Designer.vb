<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldsPane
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
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.FieldsDisplay1 = New Miridor.Addins.Word.FieldsDisplay()
        Me.FieldsSelector1 = New Miridor.Addins.Word.FieldsSelector()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer.Name = "SplitContainer"
        Me.SplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.FieldsSelector1)
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.FieldsDisplay1)
        Me.SplitContainer.Size = New System.Drawing.Size(350, 800)
        Me.SplitContainer.SplitterDistance = 399
        Me.SplitContainer.SplitterWidth = 5
        Me.SplitContainer.TabIndex = 0
        '
        'FieldsDisplay1
        '
        Me.FieldsDisplay1.affCode = ""
        Me.FieldsDisplay1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.FieldsDisplay1.coCode = ""
        Me.FieldsDisplay1.key = ""
        Me.FieldsDisplay1.Location = New System.Drawing.Point(3, 3)
        Me.FieldsDisplay1.Name = "FieldsDisplay1"
        Me.FieldsDisplay1.Size = New System.Drawing.Size(347, 399)
        Me.FieldsDisplay1.TabIndex = 0
        Me.FieldsDisplay1.Type = Miridor.Addins.Word.MergeType.Unknown
        '
        'FieldsSelector1
        '
        Me.FieldsSelector1.affCode = ""
        Me.FieldsSelector1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.FieldsSelector1.coCode = ""
        Me.FieldsSelector1.FieldIndice = 1
        Me.FieldsSelector1.key = ""
        Me.FieldsSelector1.Location = New System.Drawing.Point(0, 0)
        Me.FieldsSelector1.Name = "FieldsSelector1"
        Me.FieldsSelector1.Size = New System.Drawing.Size(350, 400)
        Me.FieldsSelector1.TabIndex = 0
        Me.FieldsSelector1.Type = Miridor.Addins.Word.MergeType.Unknown
        '
        'FieldsPane
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer)
        Me.Name = "FieldsPane"
        Me.Size = New System.Drawing.Size(350, 800)
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents FieldsDisplay1 As Miridor.Addins.Word.FieldsDisplay
    Friend WithEvents FieldsSelector1 As Miridor.Addins.Word.FieldsSelector

End Class
