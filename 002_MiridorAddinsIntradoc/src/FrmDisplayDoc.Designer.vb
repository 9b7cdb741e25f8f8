<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDisplayDoc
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
        Me.BrowserDoc = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'BrowserDoc
        '
        Me.BrowserDoc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BrowserDoc.Location = New System.Drawing.Point(0, 0)
        Me.BrowserDoc.MinimumSize = New System.Drawing.Size(20, 20)
        Me.BrowserDoc.Name = "BrowserDoc"
        Me.BrowserDoc.Size = New System.Drawing.Size(555, 253)
        Me.BrowserDoc.TabIndex = 0
        '
        'FrmDisplayDoc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 253)
        Me.Controls.Add(Me.BrowserDoc)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDisplayDoc"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Preview"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BrowserDoc As System.Windows.Forms.WebBrowser
End Class
