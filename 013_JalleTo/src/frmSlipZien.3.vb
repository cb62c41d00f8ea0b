' Prepares the payslip view when the form loads. It resets shared status values, fills two
' four-column grids with 30 blank rows each and sets their alignment, decides whether the proforma
' button shows, and writes the instructions for time registration into a label. It then calls
' ReserveringenTijdBijImport and then LatenZien. Any exception during loading is passed to ErPres.
Imports System.Windows.Forms
Imports LogiSal.GeneralFunctions
Imports LogiSalDataClasses.GeneralData
Imports LogiSal.Berekeningen.MemVar
Imports LogiSal.Berekeningen
Imports LogiSal.DataGridFunctions

Partial Public Class FrmSlipZien
    Inherits System.Windows.Forms.Form

    Private Sub FrmSlipZien_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim regelNB(3) As String
        Dim regelWG(3) As String
        Dim Meld As String
        Try
            ' Fase is raised to 300 and then 899 as loading reaches later stages, so its value
            ' when an exception is caught shows how far loading got.
            Fase = 0
            ErBnaam = ""
            UBLgezien = False
            SetToolTips()

            Fase = 300
            With Me.FgNB.Rows
                regelNB(0) = ""
                regelNB(1) = ""
                regelNB(2) = ""
                regelNB(3) = ""
                ' The same four-element array is passed for every row, and each Add puts empty
                ' strings in the four cells of a new row, which gives 30 blank editable rows.
                For i = 1 To 30
                    .Add(regelNB)
                Next
            End With
            With Me.FgNB
                .EditMode = DataGridViewEditMode.EditOnEnter
                .Name = "dataGridView1"
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With

            With Me.FGWG.Rows
                regelWG(0) = ""
                regelWG(1) = ""
                regelWG(2) = ""
                regelWG(3) = ""
                For i = 1 To 30
                    .Add(regelWG)
                Next
            End With
            ' Unlike FgNB, this grid sets only the header of column 0 to the left and leaves the
            ' column's cells at their default alignment.
            With Me.FGWG
                .EditMode = DataGridViewEditMode.EditOnEnter
                .Name = "dataGridView1"
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With
            If BoekWyzSlipfile Then
                Me.CmdProforma.Visible = False

            Else
                Me.CmdProforma.Visible = True

            End If
            ' The message says time registration, with counts booked up or down, is done below. It
            ' is set up under the employer and employee reservations and appears at the bottom of
            ' the salary specification.
            Meld = "U kunt hieronder de tijdregistratie doen. U kunt aantallen bij/af boeken. "
            Meld &= Environment.NewLine
            Meld &= "Dit kunt u inrichten bij Werkgever > Reserveringen en bij Werknemer > Reserveringen. "
            Meld &= Environment.NewLine
            Meld &= "Deze registratie komt onderaan op de salarisspecificatie."
            Me.lblTijdkop.Text = Meld
            ReserveringenTijdBijImport()
            LatenZien()
            Fase = 899
            'voorkom restant vanuit einde boeken van UB
            If SectorUitzend And SelnoDor.GeneralFunctions.Oude = "FOUTEBOEL" Then
                SelnoDor.GeneralFunctions.Oude = ""
                CmdBenA.Enabled = False
                CmdVolg.Enabled = False
                CmdBoekEinde.Enabled = False
                cmdBoekEnPrint.Enabled = False
            End If

            ' A failure to set focus is swallowed here, so it does not reach the outer handler and
            ' ErPres.
            Try
                CmdVolg.Focus()
            Catch ex As Exception

            End Try


        Catch ex As Exception
            ' ErModule is set first so that it names this handler when ErPres runs.
            ErModule = "PelsalixW - frmSlipZien - FrmSlipZien_Load"
            ErPres()
        End Try

    End Sub

End Class
