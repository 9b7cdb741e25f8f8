<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TypeFileWord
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

    'Requise par le Concepteur de composants
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la méthode suivante est requise par le Concepteur de composants
    'Elle peut être modifiée à l'aide du Concepteur de composants.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.cbxDocx = New System.Windows.Forms.CheckBox
        Me.CbxPdf = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cbxDocx, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CbxPdf, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(295, 26)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cbxDocx
        '
        Me.cbxDocx.AutoSize = True
        Me.cbxDocx.Checked = True
        Me.cbxDocx.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxDocx.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxDocx.Location = New System.Drawing.Point(3, 3)
        Me.cbxDocx.Name = "cbxDocx"
        Me.cbxDocx.Size = New System.Drawing.Size(61, 20)
        Me.cbxDocx.TabIndex = 0
        Me.cbxDocx.Text = "Docx"
        Me.cbxDocx.UseVisualStyleBackColor = True
        '
        'CbxPdf
        '
        Me.CbxPdf.AutoSize = True
        Me.CbxPdf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbxPdf.Location = New System.Drawing.Point(150, 3)
        Me.CbxPdf.Name = "CbxPdf"
        Me.CbxPdf.Size = New System.Drawing.Size(51, 20)
        Me.CbxPdf.TabIndex = 1
        Me.CbxPdf.Text = "Pdf"
        Me.CbxPdf.UseVisualStyleBackColor = True
        '
        'TypeFileWord
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "TypeFileWord"
        Me.Size = New System.Drawing.Size(314, 35)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbxDocx As System.Windows.Forms.CheckBox
    Friend WithEvents CbxPdf As System.Windows.Forms.CheckBox

End Class
