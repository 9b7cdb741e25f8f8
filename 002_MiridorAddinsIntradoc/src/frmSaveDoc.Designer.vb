<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSaveDoc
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
        Me.OptionsTab1 = New Miridor.Addins.Intradoc.OptionsTab()
        Me.SuspendLayout()
        '
        'OptionsTab1
        '
        Me.OptionsTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OptionsTab1.Location = New System.Drawing.Point(0, 0)
        Me.OptionsTab1.Margin = New System.Windows.Forms.Padding(4)
        Me.OptionsTab1.Name = "OptionsTab1"
        Me.OptionsTab1.Size = New System.Drawing.Size(674, 634)
        Me.OptionsTab1.TabIndex = 0
        '
        'FrmSaveDoc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(674, 634)
        Me.Controls.Add(Me.OptionsTab1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSaveDoc"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Enregister sous"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OptionsTab1 As OptionsTab

End Class
