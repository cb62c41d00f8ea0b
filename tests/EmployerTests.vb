Imports System.Reflection
Imports Wgmut

''' <summary>
''' Employer maintenance (WgMut): a new employer from the branch template, its record through
''' frmWgMut, a deduction slot in frmAdvanced, a reset in frmHerstel, departments, and the
''' tax-number and UVI checks. Message boxes are answered Yes and their captions kept.
''' </summary>
Public Class EmployerTests

    Private ReadOnly meldingen As New List(Of String)

    Private Sub Beantwoord(actie As Action)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If f.GetType.Name.Contains("MessageBox") AndAlso f.DialogResult <> DialogResult.Yes Then meldingen.Add(f.Text) : f.DialogResult = DialogResult.Yes
                               Next
                           End Sub
        t.Start()
        Try
            actie()
        Finally
            t.Stop()
        End Try
    End Sub

    Private Sub NieuweWerkgever()
        NieuwPad()
        StartAltijd()
        ModWg.StartDezeModule()
        WgNr = "005"
        FrmNweWg.MaakWerkgever("algemeen.bra")
    End Sub

    <Fact>
    Public Sub EmployerRecordRoundTripThroughTheForm()
        NieuweWerkgever()
        Assert.Contains("005 ", File.ReadAllText(Pad & "DEXWG.KOP"))
        Beantwoord(Sub()
                       Dim f As New frmWgMut
                       f.Show()
                       Assert.Equal("40", f.GUren.Text)
                       f.txtNaam.Text = "Bakkerij De Korf"
                       f.txtPlaats.Text = "Utrecht"
                       f.Close()
                       WG(1) = "" : WG(5) = ""
                       Dim g As New frmWgMut
                       g.Show()
                       Assert.Equal("Bakkerij De Korf", g.txtNaam.Text)
                       Assert.Equal("Utrecht", g.txtPlaats.Text)
                       g.Close()
                   End Sub)
        Assert.Empty(meldingen)
    End Sub

    <Fact>
    Public Sub DeductionSlotIsSetInFrmAdvanced()
        NieuweWerkgever()
        LeesWgStam()
        ModWg.InhNr = 10
        Beantwoord(Sub()
                       Dim f As New frmAdvanced
                       f.Show()
                       f.ChkAktief.Checked = True
                       f.GPrWg1.Text = "2,64"
                       f.LstWnsSrt.SelectedIndex = 0
                       f.Close()
                   End Sub)
        Assert.Equal({"J", "WNSWE*", "2,64"}, {WG(351), WG(352), WG(355)})
    End Sub

    <Fact>
    Public Sub EmployerIsResetFromTheTemplate()
        NieuweWerkgever()
        WG(351) = "J" : WG(380) = "Eigen fonds" : WG(1) = "Bakkerij"
        SchrijfWgStam()
        Beantwoord(Sub()
                       Dim f As New frmHerstel
                       f.Show()
                       f.chkInh.Checked = True
                       f.LstBra.SelectedIndex = 0
                       f.CmdDoeHerstel.PerformClick()
                   End Sub)
        WgNr = "005" : LeesWgStam()
        Assert.Equal({"N", "Werkhervattingskas", "Bakkerij"}, {WG(351), WG(380), WG(1)})
        Assert.Equal(2, meldingen.Count)
    End Sub

    <Fact>
    Public Sub DepartmentsAreSavedAllHundred()
        NieuweWerkgever()
        Afd(100) = "Magazijn" : SchrijfAfd()
        LeesWgAfd()
        Dim f As New frmAfds
        f.Show()
        f.LstAfd.SelectedIndex = 0
        f.TxtAfd.Text = "Bakkerij"
        f.CmdAfdOk.Visible = True
        f.CmdAfdOk.PerformClick()
        f.cmdExit.PerformClick()
        Afd(1) = "" : Afd(100) = ""
        LeesWgAfd()
        Assert.Equal({"Bakkerij", "Magazijn"}, {Afd(1), Afd(100)})
    End Sub

    <Fact>
    Public Sub TaxNumberAndUviAreChecked()
        NieuweWerkgever()
        Dim f As New frmWgMut
        Beantwoord(Sub()
                       f.Show()
                       Dim lbNrCheck = GetType(frmWgMut).GetMethod("MebLBnr_LostFocus", BindingFlags.NonPublic Or BindingFlags.Instance)
                       f.MebLBnr.Text = "123456782L01"
                       lbNrCheck.Invoke(f, {f, EventArgs.Empty})
                       Assert.Equal(0, Fout)
                       f.MebLBnr.Text = "123456789L01"
                       lbNrCheck.Invoke(f, {f, EventArgs.Empty})
                       Assert.Equal(1, Fout)
                       f.MebUvi.Text = "004-123456770101"
                       Fout = 0 : f.UviControleGak()
                       Assert.Equal(0, Fout)
                       f.MebUvi.Text = "004-123456780101"
                       f.UviControleGak()
                       Assert.Equal(1, Fout)
                       f.Close()
                   End Sub)
        Assert.Equal({"Controle", "Invoercontrole"}, meldingen.Distinct)
    End Sub
End Class
