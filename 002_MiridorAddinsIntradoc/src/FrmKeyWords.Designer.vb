<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmKeyWords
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
        Me.lstkeyWords = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'lstkeyWords
        '
        Me.lstkeyWords.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstkeyWords.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstkeyWords.FormattingEnabled = True
        Me.lstkeyWords.ItemHeight = 16
        Me.lstkeyWords.Location = New System.Drawing.Point(0, 0)
        Me.lstkeyWords.Name = "lstkeyWords"
        Me.lstkeyWords.Size = New System.Drawing.Size(179, 230)
        Me.lstkeyWords.TabIndex = 0
        '
        'FrmKeyWords
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(179, 230)
        Me.Controls.Add(Me.lstkeyWords)
        Me.Name = "FrmKeyWords"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lstkeyWords As System.Windows.Forms.ListBox
End Class
