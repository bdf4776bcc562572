<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEMail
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
        Me.eTo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.eSubj = New System.Windows.Forms.TextBox()
        Me.eBody = New System.Windows.Forms.TextBox()
        Me.bOK = New System.Windows.Forms.Button()
        Me.bCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "To:"
        '
        'eTo
        '
        Me.eTo.Location = New System.Drawing.Point(64, 8)
        Me.eTo.Name = "eTo"
        Me.eTo.Size = New System.Drawing.Size(320, 20)
        Me.eTo.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Subject:"
        '
        'eSubj
        '
        Me.eSubj.Location = New System.Drawing.Point(64, 34)
        Me.eSubj.Name = "eSubj"
        Me.eSubj.Size = New System.Drawing.Size(320, 20)
        Me.eSubj.TabIndex = 1
        '
        'eBody
        '
        Me.eBody.AcceptsReturn = True
        Me.eBody.Location = New System.Drawing.Point(8, 62)
        Me.eBody.Multiline = True
        Me.eBody.Name = "eBody"
        Me.eBody.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.eBody.Size = New System.Drawing.Size(376, 150)
        Me.eBody.TabIndex = 2
        '
        'bOK
        '
        Me.bOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bOK.Location = New System.Drawing.Point(228, 220)
        Me.bOK.Name = "bOK"
        Me.bOK.Size = New System.Drawing.Size(75, 25)
        Me.bOK.TabIndex = 3
        Me.bOK.Text = "OK"
        Me.bOK.UseVisualStyleBackColor = True
        '
        'bCancel
        '
        Me.bCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bCancel.Location = New System.Drawing.Point(309, 220)
        Me.bCancel.Name = "bCancel"
        Me.bCancel.Size = New System.Drawing.Size(75, 25)
        Me.bCancel.TabIndex = 4
        Me.bCancel.Text = "Cancel"
        Me.bCancel.UseVisualStyleBackColor = True
        '
        'frmEMail
        '
        Me.AcceptButton = Me.bOK
        Me.CancelButton = Me.bCancel
        Me.ClientSize = New System.Drawing.Size(392, 253)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.eTo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.eSubj)
        Me.Controls.Add(Me.eBody)
        Me.Controls.Add(Me.bOK)
        Me.Controls.Add(Me.bCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEMail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Send via E-mail"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents eTo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents eSubj As System.Windows.Forms.TextBox
    Friend WithEvents eBody As System.Windows.Forms.TextBox
    Friend WithEvents bOK As System.Windows.Forms.Button
    Friend WithEvents bCancel As System.Windows.Forms.Button
End Class
