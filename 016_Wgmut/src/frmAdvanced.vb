' Declares a Windows Forms window as a designer-style partial class. It holds the form's check
' boxes, option buttons, list boxes, text boxes, labels, buttons and a group box as event-bound
' fields, plus three private state fields. The constructor runs InitializeComponent. Dispose
' releases the component container before handing off to the base form.
Imports LogiSal.CDBN
Imports LogiSal.MDBN
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAdvanced
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base form's disposal run even when disposing the container throws.
        Try
            ' When disposing is False the call comes from the finalizer, where other managed
            ' objects must not be touched. The Nothing check guards against a container that was
            ' never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs on every path, including after an exception, so the form's own resources
            ' are always released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls and rebinds those handlers whenever a
    ''' field is reassigned. Each field is Nothing until it is assigned.
    ''' </summary>
    Friend WithEvents ChN8 As System.Windows.Forms.CheckBox
    Friend WithEvents ChN7 As System.Windows.Forms.CheckBox
    Friend WithEvents ChN6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChN5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChN3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChN2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChN1 As System.Windows.Forms.CheckBox
    Friend WithEvents ChN0 As System.Windows.Forms.CheckBox
    Friend WithEvents ChN4 As System.Windows.Forms.CheckBox
    Friend WithEvents FrmGrWg As System.Windows.Forms.GroupBox
    Friend WithEvents ChG9 As System.Windows.Forms.CheckBox
    Friend WithEvents ChG8 As System.Windows.Forms.CheckBox
    Friend WithEvents ChG7 As System.Windows.Forms.CheckBox
    Friend WithEvents ChG6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChG5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChG3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChG2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChG1 As System.Windows.Forms.CheckBox
    Friend WithEvents ChG0 As System.Windows.Forms.CheckBox
    Friend WithEvents ChG4 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkVut50 As System.Windows.Forms.CheckBox
    Friend WithEvents lblPensAang As System.Windows.Forms.Label
    Friend WithEvents txtPensAangNr As System.Windows.Forms.TextBox
    Friend WithEvents GUitzCN As SelnoDor.LogiSalNumberBox
    Friend WithEvents LblUitzCN As System.Windows.Forms.Label
    Friend WithEvents lblWnsSrt As System.Windows.Forms.Label
    Friend WithEvents LstWnsSrt As System.Windows.Forms.ListBox
    Friend WithEvents ChkPtOU As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPTfactor As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CmdKopp1 As System.Windows.Forms.Button
    Friend WithEvents LstLVP As System.Windows.Forms.ListBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblUitlegGrondslag As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CmdAlleEmpsUit As System.Windows.Forms.Button
    Friend WithEvents ChkGehJa As System.Windows.Forms.CheckBox
    Friend WithEvents OptOpVerjaardag As System.Windows.Forms.RadioButton
    Friend WithEvents OptBeginBeginMaand As System.Windows.Forms.RadioButton
    Friend WithEvents OptOpPeriodedatum As System.Windows.Forms.RadioButton
    Friend WithEvents OptBeginEindeMaand As System.Windows.Forms.RadioButton
    Friend WithEvents GVitaliteit As SelnoDor.LogiSalNumberBox
    Friend WithEvents lblVitaliteit As System.Windows.Forms.Label
    Friend WithEvents OptOpEenJan As System.Windows.Forms.RadioButton
    Friend WithEvents OptRekenMethodeM As System.Windows.Forms.RadioButton
    Friend WithEvents chkPtBoven1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblGrSpaww As System.Windows.Forms.Label
    Friend WithEvents btnZoek As System.Windows.Forms.Button
    Friend WithEvents txtZoekn As System.Windows.Forms.TextBox
    Friend WithEvents btnHerstel As System.Windows.Forms.Button

    ''' <summary>
    ''' These private fields start as False, False and 0 when the form is created and keep their
    ''' values for the life of this form instance.
    ''' </summary>
    Dim MagUnload As Boolean
    Dim VanStart As Boolean
    Dim OnthouKoppel As Integer

    ''' <summary>
    ''' InitializeComponent must run here first, before any code reads the control fields, since
    ''' until then those fields are still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
