' Declares the controls of a Windows Forms window and the form-wide state that the other parts of
' this partial class work with. The controls are labels, a tab control with three pages, two
' DataGridView grids with text columns, eight LogiSalNumberBox inputs in Plus/Min pairs numbered 0
' to 3, a set of buttons and a tooltip. The constructor builds the form through
' InitializeComponent. Dispose releases the components container before handing off to the base
' form.
Imports SelnoDor
Imports LogiSal.Util
Imports LessClass
Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSlipZien
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control is declared WithEvents, so event handlers elsewhere in the class can attach
    ''' through Handles clauses; each field stays Nothing until InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblPer As System.Windows.Forms.Label
    Friend WithEvents lblPerDat As System.Windows.Forms.Label
    Friend WithEvents lblTijdvak As System.Windows.Forms.Label
    Friend WithEvents lblDagen As System.Windows.Forms.Label
    Friend WithEvents lblZiekte As System.Windows.Forms.Label
    Friend WithEvents lblUrenDP As System.Windows.Forms.Label
    Friend WithEvents lblOveruren As System.Windows.Forms.Label
    Friend WithEvents lblLft As System.Windows.Forms.Label
    Friend WithEvents lblAowRechtEindMnd As System.Windows.Forms.Label
    Friend WithEvents lblPTfact As System.Windows.Forms.Label
    Friend WithEvents lblByz2 As System.Windows.Forms.Label
    Friend WithEvents lblTest1 As System.Windows.Forms.Label
    Friend WithEvents lblTest2 As System.Windows.Forms.Label
    Friend WithEvents SStab1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents FgNB As System.Windows.Forms.DataGridView
    Friend WithEvents FGWG As System.Windows.Forms.DataGridView
    Friend WithEvents lblTvtEind3 As System.Windows.Forms.Label
    Friend WithEvents lblTvtEind2 As System.Windows.Forms.Label
    Friend WithEvents lblTvtEind1 As System.Windows.Forms.Label
    Friend WithEvents lblTvtEind0 As System.Windows.Forms.Label
    ''' <summary>
    ''' The digit suffixes 0 to 3 repeat across the lblTvtEind, lblAutoPlus, lblTvtBegin and
    ''' lblTvtOm label sets and the GHand boxes, so a change to one index usually needs checking
    ''' against the same index in the other sets.
    ''' </summary>
    Friend WithEvents lblAutoPlus3 As System.Windows.Forms.Label
    Friend WithEvents lblAutoPlus2 As System.Windows.Forms.Label
    Friend WithEvents lblAutoPlus1 As System.Windows.Forms.Label
    Friend WithEvents lblAutoPlus0 As System.Windows.Forms.Label
    Friend WithEvents lblTvtBegin3 As System.Windows.Forms.Label
    Friend WithEvents lblTvtBegin2 As System.Windows.Forms.Label
    Friend WithEvents lblTvtBegin1 As System.Windows.Forms.Label
    Friend WithEvents lblTvtBegin0 As System.Windows.Forms.Label
    Friend WithEvents lblTvtOm3 As System.Windows.Forms.Label
    Friend WithEvents lblTvtOm2 As System.Windows.Forms.Label
    Friend WithEvents lblTvtOm1 As System.Windows.Forms.Label
    Friend WithEvents lblTvtOm0 As System.Windows.Forms.Label
    Friend WithEvents lblSNkop5 As System.Windows.Forms.Label
    Friend WithEvents lblSNkop4 As System.Windows.Forms.Label
    Friend WithEvents lblSNkop3 As System.Windows.Forms.Label
    Friend WithEvents lblSNkop2 As System.Windows.Forms.Label
    Friend WithEvents lblSNkop1 As System.Windows.Forms.Label
    Friend WithEvents lblSNKop0 As System.Windows.Forms.Label
    ''' <summary>
    ''' LogiSalNumberBox comes from the SelnoDor namespace imported at the top; VB identifiers are
    ''' case-insensitive, so GhandPlus1 below is referenced the same way as any GHand name.
    ''' </summary>
    Friend WithEvents GHandMin3 As SelnoDor.LogiSalNumberBox
    Friend WithEvents GHandPlus3 As SelnoDor.LogiSalNumberBox
    Friend WithEvents GHandMin2 As SelnoDor.LogiSalNumberBox
    Friend WithEvents GHandPlus2 As SelnoDor.LogiSalNumberBox
    Friend WithEvents GHandMin1 As SelnoDor.LogiSalNumberBox
    Friend WithEvents GhandPlus1 As SelnoDor.LogiSalNumberBox
    Friend WithEvents GHandMin0 As SelnoDor.LogiSalNumberBox
    Friend WithEvents GHandPlus0 As SelnoDor.LogiSalNumberBox
    Friend WithEvents CmdVolg As System.Windows.Forms.Button
    Friend WithEvents cmdBoekEnPrint As System.Windows.Forms.Button
    Friend WithEvents CmdBenA As System.Windows.Forms.Button
    Friend WithEvents CmdBoekEinde As System.Windows.Forms.Button
    Friend WithEvents CmdTerug As System.Windows.Forms.Button
    Friend WithEvents cmdAndere As System.Windows.Forms.Button
    Friend WithEvents cmdEinde As System.Windows.Forms.Button
    Friend WithEvents cmdLHhand As System.Windows.Forms.Button
    Friend WithEvents CmdProforma As System.Windows.Forms.Button
    Friend WithEvents CmdTestZien As System.Windows.Forms.Button
    Friend WithEvents CmdControleWaarden As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblTijdkop As System.Windows.Forms.Label
    ''' <summary>
    ''' These grid columns are kept as fields so code can address them directly instead of looking
    ''' them up by index or name in a grid's Columns collection.
    ''' </summary>
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' UBLgezien is form-level state shared by every method of the partial class and lasts as long
    ''' as the form instance; a Boolean field starts as False.
    ''' </summary>
    Dim UBLgezien As Boolean
    ''' <summary>
    ''' The explicit False matches the default value, so this initializer does not change the
    ''' starting state.
    ''' </summary>
    Dim throughCode As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run before any control field is touched, because until then every
    ''' WithEvents field is Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even if disposing the components
        ' container throws.
        Try
            ' The container is only released when disposing is True, meaning Dispose was called
            ' directly and not from finalization, and only when components was actually created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call releases the form itself and the controls it contains, so it has to
            ' run on every path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
