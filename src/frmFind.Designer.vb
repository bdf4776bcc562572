<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFind
    Inherits System.Windows.Forms.Form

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tWhat = New System.Windows.Forms.TextBox()
        Me.flIgnoreCase = New System.Windows.Forms.CheckBox()
        Me.flPartial = New System.Windows.Forms.CheckBox()
        Me.bFindNext = New System.Windows.Forms.Button()
        Me.bClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Find what:"
        '
        'tWhat
        '
        Me.tWhat.Location = New System.Drawing.Point(72, 8)
        Me.tWhat.Name = "tWhat"
        Me.tWhat.Size = New System.Drawing.Size(220, 20)
        Me.tWhat.TabIndex = 0
        '
        'flIgnoreCase
        '
        Me.flIgnoreCase.AutoSize = True
        Me.flIgnoreCase.Checked = True
        Me.flIgnoreCase.CheckState = System.Windows.Forms.CheckState.Checked
        Me.flIgnoreCase.Location = New System.Drawing.Point(72, 36)
        Me.flIgnoreCase.Name = "flIgnoreCase"
        Me.flIgnoreCase.TabIndex = 1
        Me.flIgnoreCase.Text = "Ignore case"
        '
        'flPartial
        '
        Me.flPartial.AutoSize = True
        Me.flPartial.Location = New System.Drawing.Point(72, 58)
        Me.flPartial.Name = "flPartial"
        Me.flPartial.TabIndex = 2
        Me.flPartial.Text = "Part of cell"
        '
        'bFindNext
        '
        Me.bFindNext.Location = New System.Drawing.Point(300, 6)
        Me.bFindNext.Name = "bFindNext"
        Me.bFindNext.Size = New System.Drawing.Size(80, 25)
        Me.bFindNext.TabIndex = 3
        Me.bFindNext.Text = "Find Next"
        Me.bFindNext.UseVisualStyleBackColor = True
        '
        'bClose
        '
        Me.bClose.Location = New System.Drawing.Point(300, 36)
        Me.bClose.Name = "bClose"
        Me.bClose.Size = New System.Drawing.Size(80, 25)
        Me.bClose.TabIndex = 4
        Me.bClose.Text = "Close"
        Me.bClose.UseVisualStyleBackColor = True
        '
        'frmFind
        '
        Me.AcceptButton = Me.bFindNext
        Me.CancelButton = Me.bClose
        Me.ClientSize = New System.Drawing.Size(388, 86)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tWhat)
        Me.Controls.Add(Me.flIgnoreCase)
        Me.Controls.Add(Me.flPartial)
        Me.Controls.Add(Me.bFindNext)
        Me.Controls.Add(Me.bClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmFind"
        Me.Text = "Find"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tWhat As System.Windows.Forms.TextBox
    Friend WithEvents flIgnoreCase As System.Windows.Forms.CheckBox
    Friend WithEvents flPartial As System.Windows.Forms.CheckBox
    Friend WithEvents bFindNext As System.Windows.Forms.Button
    Friend WithEvents bClose As System.Windows.Forms.Button
End Class
