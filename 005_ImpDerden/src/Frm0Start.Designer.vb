<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm0Start
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbl_FormTitle = New System.Windows.Forms.Label()
        Me.cmd_Volgende = New System.Windows.Forms.Button()
        Me.cmd_Einde = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lbl_FormTitle.Location = New System.Drawing.Point(12, 12)
        Me.lbl_FormTitle.Size = New System.Drawing.Size(460, 150)
        Me.cmd_Volgende.Location = New System.Drawing.Point(296, 175)
        Me.cmd_Volgende.Size = New System.Drawing.Size(85, 23)
        Me.cmd_Volgende.TabIndex = 0
        Me.cmd_Volgende.Text = "Volgende"
        Me.cmd_Einde.Location = New System.Drawing.Point(387, 175)
        Me.cmd_Einde.Size = New System.Drawing.Size(85, 23)
        Me.cmd_Einde.TabIndex = 1
        Me.cmd_Einde.Text = "Einde"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 210)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbl_FormTitle, Me.cmd_Volgende, Me.cmd_Einde})
        Me.KeyPreview = True
        Me.Name = "Frm0Start"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Importeren werknemers uit een ander pakket"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents lbl_FormTitle As System.Windows.Forms.Label
    Friend WithEvents cmd_Volgende As System.Windows.Forms.Button
    Friend WithEvents cmd_Einde As System.Windows.Forms.Button
End Class
