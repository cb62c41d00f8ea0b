<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm0WgKies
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
        Me.label3 = New System.Windows.Forms.Label()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdX = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.label3.Location = New System.Drawing.Point(12, 9)
        Me.label3.Size = New System.Drawing.Size(476, 40)
        Me.label3.Text = "Kies de werkgevers (Ctrl-Klik voor meer dan één). Hun loonaangiften worden samen geteld."
        Me.List1.Location = New System.Drawing.Point(12, 55)
        Me.List1.Size = New System.Drawing.Size(476, 290)
        Me.List1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.List1.TabIndex = 0
        Me.cmdOK.Location = New System.Drawing.Point(513, 55)
        Me.cmdOK.Size = New System.Drawing.Size(95, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Volgende"
        Me.cmdX.Location = New System.Drawing.Point(513, 84)
        Me.cmdX.Size = New System.Drawing.Size(95, 23)
        Me.cmdX.TabIndex = 2
        Me.cmdX.Text = "Einde"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(631, 362)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.label3, Me.List1, Me.cmdOK, Me.cmdX})
        Me.KeyPreview = True
        Me.Name = "Frm0WgKies"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WAB controle 30% overschrijding"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdX As System.Windows.Forms.Button
End Class
