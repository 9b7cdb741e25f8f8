<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TypeFileOutlook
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
        Me.CbxTxt = New System.Windows.Forms.CheckBox
        Me.cbxMsg = New System.Windows.Forms.CheckBox
        Me.CbxAttachOnly = New System.Windows.Forms.CheckBox
        Me.cbxAttached = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 269.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.CbxTxt, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbxMsg, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CbxAttachOnly, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cbxAttached, 0, 2)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(410, 67)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'CbxTxt
        '
        Me.CbxTxt.AutoSize = True
        Me.CbxTxt.Checked = True
        Me.CbxTxt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbxTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbxTxt.Location = New System.Drawing.Point(272, 3)
        Me.CbxTxt.Name = "CbxTxt"
        Me.CbxTxt.Size = New System.Drawing.Size(41, 16)
        Me.CbxTxt.TabIndex = 3
        Me.CbxTxt.TabStop = False
        Me.CbxTxt.Text = "Txt"
        Me.CbxTxt.UseVisualStyleBackColor = True
        '
        'cbxMsg
        '
        Me.cbxMsg.AutoSize = True
        Me.cbxMsg.Checked = True
        Me.cbxMsg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxMsg.Location = New System.Drawing.Point(3, 3)
        Me.cbxMsg.Name = "cbxMsg"
        Me.cbxMsg.Size = New System.Drawing.Size(46, 16)
        Me.cbxMsg.TabIndex = 0
        Me.cbxMsg.TabStop = False
        Me.cbxMsg.Text = "Msg"
        Me.cbxMsg.UseVisualStyleBackColor = True
        '
        'CbxAttachOnly
        '
        Me.CbxAttachOnly.AutoSize = True
        Me.CbxAttachOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbxAttachOnly.Location = New System.Drawing.Point(3, 25)
        Me.CbxAttachOnly.Name = "CbxAttachOnly"
        Me.CbxAttachOnly.Size = New System.Drawing.Size(149, 16)
        Me.CbxAttachOnly.TabIndex = 4
        Me.CbxAttachOnly.TabStop = False
        Me.CbxAttachOnly.Text = "Pièces jointes uniquement"
        Me.CbxAttachOnly.UseVisualStyleBackColor = True
        '
        'cbxAttached
        '
        Me.cbxAttached.AutoSize = True
        Me.cbxAttached.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxAttached.Location = New System.Drawing.Point(3, 47)
        Me.cbxAttached.Name = "cbxAttached"
        Me.cbxAttached.Size = New System.Drawing.Size(149, 17)
        Me.cbxAttached.TabIndex = 2
        Me.cbxAttached.TabStop = False
        Me.cbxAttached.Text = "Pièces jointes séparément"
        Me.cbxAttached.UseVisualStyleBackColor = True
        '
        'TypeFileOutlook
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "TypeFileOutlook"
        Me.Size = New System.Drawing.Size(416, 94)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbxMsg As System.Windows.Forms.CheckBox
    Friend WithEvents CbxTxt As System.Windows.Forms.CheckBox
    Friend WithEvents cbxAttached As System.Windows.Forms.CheckBox
    Friend WithEvents CbxAttachOnly As System.Windows.Forms.CheckBox

End Class
