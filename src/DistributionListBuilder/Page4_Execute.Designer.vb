Namespace DistributionListBuilder
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Page4_Execute
    Inherits DistributionListBuilder.frmWizardPageBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.buttonGO = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.textProgress = New System.Windows.Forms.RichTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'buttonGO
        '
        Me.buttonGO.Image = My.Resources.Resources.go_24
        Me.buttonGO.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonGO.Location = New System.Drawing.Point(18, 98)
        Me.buttonGO.Name = "buttonGO"
        Me.buttonGO.Size = New System.Drawing.Size(100, 30)
        Me.buttonGO.TabIndex = 15
        Me.buttonGO.Text = "&Go"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 381)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(732, 20)
        Me.ProgressBar1.TabIndex = 16
        '
        'textProgress
        '
        Me.textProgress.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textProgress.DetectUrls = False
        Me.textProgress.HideSelection = False
        Me.textProgress.Location = New System.Drawing.Point(12, 158)
        Me.textProgress.Name = "textProgress"
        Me.textProgress.Size = New System.Drawing.Size(732, 217)
        Me.textProgress.TabIndex = 17
        Me.textProgress.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 140)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Progress:"
        '
        'Page4_Execute
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(756, 466)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.textProgress)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.buttonGO)
        Me.Name = "Page4_Execute"
        Me.Controls.SetChildIndex(Me.buttonGO, 0)
        Me.Controls.SetChildIndex(Me.ProgressBar1, 0)
        Me.Controls.SetChildIndex(Me.textProgress, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buttonGO As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents textProgress As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
End Namespace
