<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MergeSourceLetter
    Inherits Miridor.Addins.Word.MergeSourceBaseControl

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
        Me.Split = New System.Windows.Forms.SplitContainer
        Me.lblAffInfo = New System.Windows.Forms.Label
        Me.lblCoInfo = New System.Windows.Forms.Label
        Me.txtCoCode = New TopSystem.Windows.Forms.Search
        Me.lblCoCode = New System.Windows.Forms.Label
        Me.txtAffCode = New TopSystem.Windows.Forms.Search
        Me.lblAffCode = New System.Windows.Forms.Label
        CType(Me.Split, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Split.Panel1.SuspendLayout()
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
        Me.Split.Panel1.Controls.Add(Me.lblCoInfo)
        Me.Split.Panel1.Controls.Add(Me.txtCoCode)
        Me.Split.Panel1.Controls.Add(Me.lblCoCode)
        Me.Split.Panel1.Controls.Add(Me.txtAffCode)
        Me.Split.Panel1.Controls.Add(Me.lblAffCode)
        Me.Split.Size = New System.Drawing.Size(350, 400)
        Me.Split.SplitterDistance = 170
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
        'lblCoInfo
        '
        Me.lblCoInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCoInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCoInfo.Location = New System.Drawing.Point(67, 89)
        Me.lblCoInfo.Name = "lblCoInfo"
        Me.lblCoInfo.Size = New System.Drawing.Size(277, 71)
        Me.lblCoInfo.TabIndex = 14
        '
        'txtCoCode
        '
        Me.txtCoCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCoCode.Key = "co_Code"
        Me.txtCoCode.Lg = Nothing
        Me.txtCoCode.Location = New System.Drawing.Point(81, 57)
        Me.txtCoCode.Name = "txtCoCode"
        Me.txtCoCode.PSName = Nothing
        Me.txtCoCode.Size = New System.Drawing.Size(266, 27)
        Me.txtCoCode.SysDep = ""
        Me.txtCoCode.TabIndex = 19
        Me.txtCoCode.User = Nothing
        '
        'lblCoCode
        '
        Me.lblCoCode.Location = New System.Drawing.Point(6, 58)
        Me.lblCoCode.Name = "lblCoCode"
        Me.lblCoCode.Size = New System.Drawing.Size(56, 19)
        Me.lblCoCode.TabIndex = 15
        Me.lblCoCode.Text = "Contact :"
        Me.lblCoCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAffCode
        '
        Me.txtAffCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAffCode.Key = "aff_Code"
        Me.txtAffCode.Lg = Nothing
        Me.txtAffCode.Location = New System.Drawing.Point(81, 3)
        Me.txtAffCode.Name = "txtAffCode"
        Me.txtAffCode.PSName = Nothing
        Me.txtAffCode.Size = New System.Drawing.Size(266, 27)
        Me.txtAffCode.SysDep = ""
        Me.txtAffCode.TabIndex = 17
        Me.txtAffCode.User = Nothing
        '
        'lblAffCode
        '
        Me.lblAffCode.Location = New System.Drawing.Point(6, 3)
        Me.lblAffCode.Name = "lblAffCode"
        Me.lblAffCode.Size = New System.Drawing.Size(56, 19)
        Me.lblAffCode.TabIndex = 16
        Me.lblAffCode.Text = "Affaire :"
        Me.lblAffCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tvData
        '
        Me.Split.Panel2.Controls.Add(Me.tvData)
        '
        'MergeSourceLetter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Split)
        Me.Name = "MergeSourceLetter"
        Me.Controls.SetChildIndex(Me.Split, 0)
        Me.Split.Panel1.ResumeLayout(False)
        Me.Split.Panel1.PerformLayout()
        CType(Me.Split, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblAffInfo As System.Windows.Forms.Label
    Friend WithEvents lblCoInfo As System.Windows.Forms.Label
    Friend WithEvents txtCoCode As TopSystem.Windows.Forms.Search
    Friend WithEvents lblCoCode As System.Windows.Forms.Label
    Friend WithEvents txtAffCode As TopSystem.Windows.Forms.Search
    Friend WithEvents lblAffCode As System.Windows.Forms.Label

End Class
