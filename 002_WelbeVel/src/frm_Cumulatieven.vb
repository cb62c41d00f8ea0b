<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_Cumulatieven
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Code that reads or sets the control fields belongs after the InitializeComponent call. Until
    ''' a WithEvents field is assigned it is Nothing, so any member access on it throws
    ''' NullReferenceException.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally guarantees that MyBase.Dispose runs even if disposing the component
        ' container throws. Without it, the form's window handle and the controls it holds would
        ' be left to finalization.
        Try
            ' The container is only touched when disposing is True. On the finalizer path,
            ' disposing is False and other managed objects may already be finalized. The Nothing
            ' test covers a form that never created a container.
            If disposing AndAlso components IsNot Nothing Then
                ' This releases the components held in the container, such as timers or tooltips.
                ' Controls on the form are released through the base class, not through this
                ' container.
                components.Dispose()
            End If
        Finally
            ' This runs on both paths, so the base form always releases its handle and child
            ' controls. Calling it with the same disposing flag keeps the base class on the same
            ' managed or finalizer path as this override.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
