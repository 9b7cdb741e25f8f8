<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MergePane
    Inherits BaseControl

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
        Me.SplitContainer = New System.Windows.Forms.SplitContainer
        Me.MergePreview = New Miridor.Addins.Word.MergePreview
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.MergePreview)
        Me.SplitContainer.Size = New System.Drawing.Size(350, 800)
        Me.SplitContainer.SplitterDistance = 400
        Me.SplitContainer.TabIndex = 0
        '
        'MergePreview
        '
        Me.MergePreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MergePreview.key = ""
        Me.MergePreview.Location = New System.Drawing.Point(0, 0)
        Me.MergePreview.Name = "MergePreview"
        Me.MergePreview.Size = New System.Drawing.Size(350, 396)
        Me.MergePreview.TabIndex = 0
        Me.MergePreview.Type = Miridor.Addins.Word.MergeType.Unknown
        '
        'MergePane
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer)
        Me.Name = "MergePane"
        Me.Size = New System.Drawing.Size(350, 800)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents MergePreview As Miridor.Addins.Word.MergePreview
End Class
