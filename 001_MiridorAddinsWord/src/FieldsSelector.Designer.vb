<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldsSelector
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
        Me.cbLg = New System.Windows.Forms.ComboBox
        Me.nudFieldIndice = New System.Windows.Forms.NumericUpDown
        Me.cbFieldSource = New System.Windows.Forms.ComboBox
        Me.dgFields = New System.Windows.Forms.DataGridView
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        CType(Me.nudFieldIndice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgFields, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbLg
        '
        Me.cbLg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbLg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLg.FormattingEnabled = True
        Me.cbLg.Location = New System.Drawing.Point(203, 0)
        Me.cbLg.Name = "cbLg"
        Me.cbLg.Size = New System.Drawing.Size(99, 21)
        Me.cbLg.TabIndex = 7
        '
        'nudFieldIndice
        '
        Me.nudFieldIndice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudFieldIndice.Location = New System.Drawing.Point(308, 1)
        Me.nudFieldIndice.Name = "nudFieldIndice"
        Me.nudFieldIndice.Size = New System.Drawing.Size(40, 20)
        Me.nudFieldIndice.TabIndex = 8
        '
        'cbFieldSource
        '
        Me.cbFieldSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbFieldSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFieldSource.FormattingEnabled = True
        Me.cbFieldSource.Location = New System.Drawing.Point(0, 0)
        Me.cbFieldSource.Name = "cbFieldSource"
        Me.cbFieldSource.Size = New System.Drawing.Size(197, 21)
        Me.cbFieldSource.TabIndex = 6
        '
        'dgFields
        '
        Me.dgFields.AllowUserToAddRows = False
        Me.dgFields.AllowUserToDeleteRows = False
        Me.dgFields.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgFields.BackgroundColor = System.Drawing.SystemColors.ControlLight
        Me.dgFields.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgFields.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnF2
        Me.dgFields.Location = New System.Drawing.Point(0, 0)
        Me.dgFields.Name = "dgFields"
        Me.dgFields.ReadOnly = True
        Me.dgFields.RowHeadersVisible = False
        Me.dgFields.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.dgFields.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgFields.Size = New System.Drawing.Size(350, 371)
        Me.dgFields.TabIndex = 5
        Me.dgFields.TabStop = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.nudFieldIndice)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cbLg)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cbFieldSource)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgFields)
        Me.SplitContainer1.Size = New System.Drawing.Size(350, 400)
        Me.SplitContainer1.SplitterDistance = 25
        Me.SplitContainer1.TabIndex = 9
        '
        'MailMergeFieldSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "MailMergeFieldSelector"
        CType(Me.nudFieldIndice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbLg As System.Windows.Forms.ComboBox
    Friend WithEvents nudFieldIndice As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbFieldSource As System.Windows.Forms.ComboBox
    Friend WithEvents dgFields As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer

End Class
