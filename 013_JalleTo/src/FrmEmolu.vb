' Partial form class marked as designer-generated, holding the form's control fields and the
' form-level state that its other methods share. The constructor builds the controls, and Dispose
' releases the component container before handing off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEmolu
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers to these controls.
    ''' </summary>
    Friend WithEvents GZiekProcent As SelnoDor.LogiSalNumberBox
    Friend WithEvents lblZiekProcent As System.Windows.Forms.Label
    Friend WithEvents Cmd0BestjeWg As System.Windows.Forms.Button
    Friend WithEvents lblIncLL As System.Windows.Forms.Label
    Friend WithEvents ColLknr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColOmschr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColBedrag As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColAant As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WijzigenVastOvereengekomenLooneenmaligToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Form-level state; BezigMetLk starts at 1, StatusInLoad at True, and the flags explicitly set
    ''' start False.
    ''' </summary>
    Dim ffTx As Integer
    Dim LKwijzig, LKwis, LKtoevoeg As Boolean
    Dim UrenGotFocus As Double
    Dim OudeUren As Double
    Dim KopTekst As String = ""
    Dim SelRow As Integer
    Dim AantalUrenGotFocus As Double
    Dim LKeyIn As String
    Dim PeriodeDubbel As Boolean
    Dim BezigMetLk As Integer = 1
    Dim getypteLooncode As String
    Dim DagenGotFocus As Double
    Dim StatusVan As String
    Dim InputGedaan As Boolean = False
    Dim StatusInLoad As Boolean = True
    Dim bldiudPlek As Integer = 0
    Dim TabelVraagGesteld As Boolean = False
    Dim HistorieVoller As Boolean = False
    Dim HistorieNettoVolNaarVcr As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run first, or the control fields stay Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base form disposes even if components.Dispose throws.
        Try
            ' Disposal is skipped when there is no container or disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
