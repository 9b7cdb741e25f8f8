<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MergeSourceMailingCreditors
    Inherits Miridor.Addins.Word.MergeSourceBaseControl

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
        Me.Split = New System.Windows.Forms.SplitContainer()
        Me.cbxRegistredLetter = New System.Windows.Forms.CheckBox()
        Me.lblSelection = New System.Windows.Forms.Label()
        Me.cbFilter = New System.Windows.Forms.ComboBox()
        Me.lblAffInfo = New System.Windows.Forms.Label()
        Me.txtAffCode = New TopSystem.Windows.Forms.Search()
        Me.lblAffCode = New System.Windows.Forms.Label()
        CType(Me.Split, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Split.Panel1.SuspendLayout()
        Me.Split.Panel2.SuspendLayout()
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
        Me.Split.Panel1.Controls.Add(Me.cbxRegistredLetter)
        Me.Split.Panel1.Controls.Add(Me.lblSelection)
        Me.Split.Panel1.Controls.Add(Me.cbFilter)
        Me.Split.Panel1.Controls.Add(Me.lblAffInfo)
        Me.Split.Panel1.Controls.Add(Me.txtAffCode)
        Me.Split.Panel1.Controls.Add(Me.lblAffCode)
        '
        'Split.Panel2
        '
        Me.Split.Panel2.Controls.Add(Me.tvData)
        Me.Split.Size = New System.Drawing.Size(350, 400)
        Me.Split.SplitterDistance = 110
        Me.Split.TabIndex = 5
        '
        'cbxRegistredLetter
        '
        Me.cbxRegistredLetter.AutoSize = True
        Me.cbxRegistredLetter.Location = New System.Drawing.Point(67, 81)
        Me.cbxRegistredLetter.Name = "cbxRegistredLetter"
        Me.cbxRegistredLetter.Size = New System.Drawing.Size(128, 17)
        Me.cbxRegistredLetter.TabIndex = 21
        Me.cbxRegistredLetter.Text = "Lettre Recommandée"
        Me.cbxRegistredLetter.UseVisualStyleBackColor = True
        '
        'lblSelection
        '
        Me.lblSelection.AutoSize = True
        Me.lblSelection.Location = New System.Drawing.Point(6, 57)
        Me.lblSelection.Name = "lblSelection"
        Me.lblSelection.Size = New System.Drawing.Size(57, 13)
        Me.lblSelection.TabIndex = 20
        Me.lblSelection.Text = "Sélection :"
        '
        'cbFilter
        '
        Me.cbFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFilter.FormattingEnabled = True
        Me.cbFilter.Location = New System.Drawing.Point(67, 54)
        Me.cbFilter.Name = "cbFilter"
        Me.cbFilter.Size = New System.Drawing.Size(277, 21)
        Me.cbFilter.TabIndex = 19
        '
        'lblAffInfo
        '
        Me.lblAffInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAffInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAffInfo.Location = New System.Drawing.Point(67, 30)
        Me.lblAffInfo.Name = "lblAffInfo"
        Me.lblAffInfo.Size = New System.Drawing.Size(277, 20)
        Me.lblAffInfo.TabIndex = 13
        '
        'txtAffCode
        '
        Me.txtAffCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAffCode.Location = New System.Drawing.Point(81, 3)
        Me.txtAffCode.Name = "txtAffCode"
        Me.txtAffCode.Size = New System.Drawing.Size(266, 27)
        Me.txtAffCode.TabIndex = 17
        Me.txtAffCode.Key = "aff_Code"
        '
        'lblAffCode
        '
        Me.lblAffCode.Location = New System.Drawing.Point(6, 3)
        Me.lblAffCode.Name = "lblAffCode"
        Me.lblAffCode.Size = New System.Drawing.Size(56, 19)
        Me.lblAffCode.TabIndex = 16
        Me.lblAffCode.Text = "Faillite :"
        Me.lblAffCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MergeSourceMailingCreditors
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Split)
        Me.Name = "MergeSourceMailingCreditors"
        Me.Controls.SetChildIndex(Me.Split, 0)
        Me.Split.Panel1.ResumeLayout(False)
        Me.Split.Panel1.PerformLayout()
        Me.Split.Panel2.ResumeLayout(False)
        CType(Me.Split, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblAffInfo As System.Windows.Forms.Label
    Friend WithEvents txtAffCode As TopSystem.Windows.Forms.Search
    Friend WithEvents lblAffCode As System.Windows.Forms.Label
    Friend WithEvents lblSelection As System.Windows.Forms.Label
    Friend WithEvents cbFilter As System.Windows.Forms.ComboBox
    Friend WithEvents cbxRegistredLetter As System.Windows.Forms.CheckBox

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MergeSourceMailingParties
    Inherits Miridor.Addins.Word.MergeSourceBaseControl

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
        Me.Split = New System.Windows.Forms.SplitContainer()
        Me.lblAffInfo = New System.Windows.Forms.Label()
        Me.txtAffCode = New TopSystem.Windows.Forms.Search()
        Me.lblAffCode = New System.Windows.Forms.Label()
        CType(Me.Split, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Split.Panel1.SuspendLayout()
        Me.Split.Panel2.SuspendLayout()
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
        Me.Split.Panel1.Controls.Add(Me.lblAffInfo)
        Me.Split.Panel1.Controls.Add(Me.txtAffCode)
        Me.Split.Panel1.Controls.Add(Me.lblAffCode)
        '
        'Split.Panel2
        '
        Me.Split.Panel2.Controls.Add(Me.tvData)
        Me.Split.Size = New System.Drawing.Size(350, 400)
        Me.Split.SplitterDistance = 70
        Me.Split.TabIndex = 5
        '
        'lblAffInfo
        '
        Me.lblAffInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAffInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAffInfo.Location = New System.Drawing.Point(67, 30)
        Me.lblAffInfo.Name = "lblAffInfo"
        Me.lblAffInfo.Size = New System.Drawing.Size(277, 20)
        Me.lblAffInfo.TabIndex = 13
        '
        'txtAffCode
        '
        Me.txtAffCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAffCode.Location = New System.Drawing.Point(81, 3)
        Me.txtAffCode.Name = "txtAffCode"
        Me.txtAffCode.Size = New System.Drawing.Size(266, 27)
        Me.txtAffCode.TabIndex = 17
        Me.txtAffCode.Key = "aff_Code"
        '
        'lblAffCode
        '
        Me.lblAffCode.Location = New System.Drawing.Point(6, 3)
        Me.lblAffCode.Name = "lblAffCode"
        Me.lblAffCode.Size = New System.Drawing.Size(56, 20)
        Me.lblAffCode.TabIndex = 16
        Me.lblAffCode.Text = "Affaire :"
        Me.lblAffCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MergeSourceMailingParties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Split)
        Me.Name = "MergeSourceMailingParties"
        Me.Controls.SetChildIndex(Me.Split, 0)
        Me.Split.Panel1.ResumeLayout(False)
        Me.Split.Panel1.PerformLayout()
        Me.Split.Panel2.ResumeLayout(False)
        CType(Me.Split, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblAffInfo As System.Windows.Forms.Label
    Friend WithEvents txtAffCode As TopSystem.Windows.Forms.Search
    Friend WithEvents lblAffCode As System.Windows.Forms.Label

End Class
