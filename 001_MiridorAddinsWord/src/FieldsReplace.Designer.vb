<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldsReplace
    Inherits BaseControl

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
        Me.nudFieldSourceIndice = New System.Windows.Forms.NumericUpDown()
        Me.cbFieldSource = New System.Windows.Forms.ComboBox()
        Me.nudFieldTargetIndice = New System.Windows.Forms.NumericUpDown()
        Me.cbFieldTarget = New System.Windows.Forms.ComboBox()
        Me.btReplace = New System.Windows.Forms.Button()
        CType(Me.nudFieldSourceIndice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFieldTargetIndice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'nudFieldSourceIndice
        '
        Me.nudFieldSourceIndice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudFieldSourceIndice.Location = New System.Drawing.Point(349, 5)
        Me.nudFieldSourceIndice.Name = "nudFieldSourceIndice"
        Me.nudFieldSourceIndice.Size = New System.Drawing.Size(40, 20)
        Me.nudFieldSourceIndice.TabIndex = 11
        '
        'cbFieldSource
        '
        Me.cbFieldSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbFieldSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFieldSource.FormattingEnabled = True
        Me.cbFieldSource.Location = New System.Drawing.Point(4, 4)
        Me.cbFieldSource.Name = "cbFieldSource"
        Me.cbFieldSource.Size = New System.Drawing.Size(337, 21)
        Me.cbFieldSource.TabIndex = 9
        '
        'nudFieldTargetIndice
        '
        Me.nudFieldTargetIndice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudFieldTargetIndice.Location = New System.Drawing.Point(349, 30)
        Me.nudFieldTargetIndice.Name = "nudFieldTargetIndice"
        Me.nudFieldTargetIndice.Size = New System.Drawing.Size(40, 20)
        Me.nudFieldTargetIndice.TabIndex = 13
        '
        'cbFieldTarget
        '
        Me.cbFieldTarget.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbFieldTarget.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFieldTarget.FormattingEnabled = True
        Me.cbFieldTarget.Location = New System.Drawing.Point(4, 30)
        Me.cbFieldTarget.Name = "cbFieldTarget"
        Me.cbFieldTarget.Size = New System.Drawing.Size(337, 21)
        Me.cbFieldTarget.TabIndex = 12
        '
        'btReplace
        '
        Me.btReplace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btReplace.Location = New System.Drawing.Point(4, 54)
        Me.btReplace.Name = "btReplace"
        Me.btReplace.Size = New System.Drawing.Size(385, 23)
        Me.btReplace.TabIndex = 14
        Me.btReplace.Text = "Remplacer"
        Me.btReplace.UseVisualStyleBackColor = True
        '
        'FieldsReplace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btReplace)
        Me.Controls.Add(Me.nudFieldTargetIndice)
        Me.Controls.Add(Me.cbFieldTarget)
        Me.Controls.Add(Me.nudFieldSourceIndice)
        Me.Controls.Add(Me.cbFieldSource)
        Me.Name = "FieldsReplace"
        Me.Size = New System.Drawing.Size(400, 80)
        CType(Me.nudFieldSourceIndice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFieldTargetIndice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents nudFieldSourceIndice As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbFieldSource As System.Windows.Forms.ComboBox
    Friend WithEvents nudFieldTargetIndice As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbFieldTarget As System.Windows.Forms.ComboBox
    Friend WithEvents btReplace As System.Windows.Forms.Button

End Class
