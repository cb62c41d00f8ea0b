<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm6PrLA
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
        Me.Prev = New C1.Win.C1Preview.C1PrintPreviewControl()
        Me.CP = New C1.C1Preview.C1PrintDocument()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdPDF = New System.Windows.Forms.Button()
        Me.CmdEinde = New System.Windows.Forms.Button()
        CType(Me.Prev, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.Prev.Location = New System.Drawing.Point(12, 65)
        Me.Prev.PreviewPane.Document = Me.CP
        Me.Prev.PreviewPane.ZoomMode = C1.Win.C1Preview.ZoomModeEnum.FitWidth
        Me.Prev.Size = New System.Drawing.Size(728, 443)
        Me.cmdPrint.Location = New System.Drawing.Point(12, 12)
        Me.cmdPrint.Size = New System.Drawing.Size(75, 47)
        Me.cmdPrint.Text = "Print"
        Me.cmdPDF.Location = New System.Drawing.Point(93, 12)
        Me.cmdPDF.Size = New System.Drawing.Size(75, 47)
        Me.cmdPDF.Text = "PDF"
        Me.CmdEinde.Location = New System.Drawing.Point(174, 12)
        Me.CmdEinde.Size = New System.Drawing.Size(75, 47)
        Me.CmdEinde.Text = "Einde"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(752, 520)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdPrint, Me.cmdPDF, Me.CmdEinde, Me.Prev})
        Me.KeyPreview = True
        Me.Name = "Frm6PrLA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WAB controle 30% overschrijding"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.Prev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents Prev As C1.Win.C1Preview.C1PrintPreviewControl
    Friend WithEvents CP As C1.C1Preview.C1PrintDocument
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdPDF As System.Windows.Forms.Button
    Friend WithEvents CmdEinde As System.Windows.Forms.Button
End Class
