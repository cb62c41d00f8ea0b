Imports C1.C1Preview
Imports LS_GrootBoek
Imports WKR

''' <summary>
''' Ledger settings (grootboek.exe): chooser, names, fixed links, print. Work-related-costs scheme
''' (wkr.exe): chooser and main screen, bookings, overview with the final-levy line, and the free
''' space rule. Employer 001 of the data set gets code 120 under the scheme, monthly periods,
''' two employees with 12 slips of 3000 wage and 100 on code 120, and two bookings (300 + 200).
''' Message boxes are answered Yes (OK), input boxes OK.
''' </summary>
Public Class LedgerAndWkrTests

    ''' <summary>
    ''' Holds the titles of every dialog answered by Beantwoord during the test.
    ''' </summary>
    Private ReadOnly meldingen As New List(Of String)

    ''' <summary>
    ''' Runs the action while a timer, every 50 milliseconds, answers each open input box with OK
    ''' and each message box with Yes by setting its DialogResult. Afterwards, no answered dialog
    ''' may have had the error title.
    ''' </summary>
    Private Sub Beantwoord(actie As Action)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   ' Only dialogs still without a result are handled, so a dialog
                                   ' already answered is not logged or answered again.
                                   If (TypeOf f Is SelnoDor.InputBox OrElse f.GetType.Name.Contains("MessageBox")) AndAlso f.DialogResult = DialogResult.None Then
                                       meldingen.Add(f.Text)
                                       f.DialogResult = If(TypeOf f Is SelnoDor.InputBox, DialogResult.OK, DialogResult.Yes)
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            actie()
        Finally
            ' The timer is stopped in Finally, so a failing action does not leave it answering
            ' dialogs of later code.
            t.Stop()
        End Try
        Assert.DoesNotContain("LogiSal Foutmelding", meldingen)
    End Sub

    Private Sub Start()
        NieuwPad()
        StartAltijd()
        StarterAlGedaan = True
        quitingApplication = False
        WgNr = "001"
    End Sub

    Private Sub WkrWerkgever()
        Start()
        Dim lk = File.ReadAllLines(Pad & "001\001LK.dat")
        lk(20) = "120;Reiskosten;1;000000000000000000000000000000;0;0;0;0"
        File.WriteAllLines(Pad & "001\001LK.dat", lk)
        Dim wgStam = File.ReadAllLines(Pad & "001\001WG.dat")
        wgStam(20) = "0"
        File.WriteAllLines(Pad & "001\001WG.dat", wgStam)
        For Each nr In {"0001", "0002"}
            ' The array is cleared for each employee, so no slip rows of the previous one are
            ' written again.
            Array.Clear(lsf, 0, lsf.Length)
            For p = 1 To 12
                ' Each slip takes 21 rows. Row 1 starts it with the period number, row 6 holds
                ' 3000 in column 5, row 20 holds code 120 with 100, and row 21 ends it. Twelve
                ' slips end at row 252.
                Dim r = (p - 1) * 21
                lsf(r + 1, 1) = "STARTSLIP" : lsf(r + 1, 2) = p.ToString : lsf(r + 2, 1) = "1/01" : lsf(r + 6, 5) = "3000.00"
                lsf(r + 20, 1) = "120" : lsf(r + 20, 3) = "100.00" : lsf(r + 21, 1) = "EINDESLIP"
            Next
            lsfLaatste = 252
            SchrijfSlipFile("001", nr)
        Next
        File.WriteAllLines(Pad & "001\001WKR.DAT", {"""1"","""",""""", """120"","""","""""}.Concat(Enumerable.Repeat(""""","""",""""", 8)).Concat({"""15/06"",""300"",""Personeelsfeest""", """18/12"",""200"",""Kerstpakketten"""}))
        WkrMod.ErIsGewijzigd = False
        WkrMod.ErIsGeteld = False
    End Sub

    Private Function Bedragen(h As FrmWkrHfd) As String()
        ' Returns the amount column of the calculation list, in display order.
        Return h.LvBerekening.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray
    End Function

    <Fact>
    Public Sub LedgerNameIsChosenChangedSavedAndReadBack()
        Start()
        Beantwoord(Sub()
                       Dim k As New frm_KiesWerkGever
                       k.Show()
                       k.cmd_Ok.PerformClick()
                       Dim g = LS_GrootBoek.My.MyProject.Forms.frm_GrootBoek
                       Assert.Equal({"Muteren grootboek 001", "Demo BV"}, {g.Text, GrootBoekGeneral.wgNaam})
                       ' Index 5 in the list is grootBoek(6). It is renamed, saved with cmd_Ok and
                       ' left with cmd_Terug.
                       g.lst_Rekeningen.SelectedIndex = 5
                       g.txt_GrootBoek.Text = "4300 Reiskosten"
                       g.cmd_Ok.PerformClick()
                       g.cmd_Terug.PerformClick()
                   End Sub)
        ' Closes any chooser still open, so none stays behind for other tests.
        For Each f In Application.OpenForms.OfType(Of frm_KiesWerkGever).ToList
            f.Close()
        Next
        ' This is cleared before reading, so the assert proves the name came from the file. The
        ' master file masgrt.fix must keep its own first name.
        GrootBoekGeneral.grootBoek(6) = ""
        GrootBoekGeneral.LeesGrootBoek()
        Assert.Equal("4300 Reiskosten", GrootBoekGeneral.grootBoek(6))
        Assert.Equal("4000 Brutolonen", File.ReadAllLines(Pad & "masgrt.fix")(0).Trim(""""c))
    End Sub

    <Fact>
    Public Sub FixedLinkIsSavedAndRestoredFromTheMaster()
        Start()
        GrootBoekGeneral.masterMuteer = False
        GrootBoekGeneral.LeesGrootBoek()
        ' Setting SelectedIndex does not raise Click, so the protected OnClick of the list box is
        ' invoked by reflection to store the choice.
        Dim klik = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Beantwoord(Sub()
                       Dim v As New frm_VasteKoppelingen
                       v.Show()
                       ' Subject 6 starts on debit index 1. Choosing index 5 stores 6 in
                       ' grootBoek2(11), one more than the list index.
                       v.lst_Onderwerpen.SelectedIndex = 5
                       Assert.Equal(1, v.lst_Debet.SelectedIndex)
                       v.lst_Debet.SelectedIndex = 5
                       klik.Invoke(v.lst_Debet, {EventArgs.Empty})
                       v.cmd_Terug.PerformClick()
                   End Sub)
        GrootBoekGeneral.grootBoek2(11) = ""
        GrootBoekGeneral.LeesGrootBoek()
        Assert.Equal("6", GrootBoekGeneral.grootBoek2(11))
        ' cmd_Herstellen puts back the link from the master, 2, which matches the starting index
        ' 1.
        Beantwoord(Sub()
                       Dim v As New frm_VasteKoppelingen
                       v.Show()
                       v.cmd_Herstellen.PerformClick()
                       v.Close()
                   End Sub)
        Assert.Equal("2", GrootBoekGeneral.grootBoek2(11))
    End Sub

    <Fact>
    Public Sub LedgerListIsPrinted()
        Start()
        GrootBoekGeneral.LeesGrootBoek()
        ' This is set in memory only. The printed table shows it in row 6 with number 7, after row
        ' 1 with number 1.
        GrootBoekGeneral.grootBoek(7) = "4400 Kantine"
        Dim p As New frm_GrootboekPrinten
        p.Show()
        Dim t = New ReportFunctions().FindTable(p.report, "Grootboek")
        Assert.Equal({"1", "4000 Brutolonen", "7", "4400 Kantine"}, {t.Cells(1, 0).Text, t.Cells(1, 1).Text, t.Cells(6, 0).Text, t.Cells(6, 1).Text})
        ' quitingApplication is set only around the close and reset at once, so later tests start
        ' with it False.
        quitingApplication = True
        p.Close()
        quitingApplication = False
    End Sub

    <Fact>
    Public Sub WkrMainScreenCountsFreeSpaceUseAndLevy()
        WkrWerkgever()
        ' 300 of the excess was declared before: only the rest is levied.
        File.WriteAllText(Pad & "001\001EINDH.DAT", """6"",""30/06/2020"","""",""x"","" 300"",""2L Werkkostenregeling"","""","""","""","""","""",""80"","" 240"","""",""""" & vbLf)
        ' Opening employer 001 from the chooser shows the main screen with the amounts already
        ' worked out. After the declared 300, the rest of the excess is 440, and 80% of it is the
        ' 352 levy.
        Dim k = WKR.My.MyProject.Forms.frmWgKies
        k.Show()
        k.CmdOpen.PerformClick()
        Dim h = WKR.My.MyProject.Forms.FrmWkrHfd
        Assert.True(h.Visible)
        ' wage 72000, free space 3% 2160, codes 2400 + bookings 500 = 2900, excess 740, declared 300
        Assert.Equal({"72.000,00", "2.160,00", "2.400,00", "500,00", "2.900,00", "740,00", "300,00", "440,00", "352,00"}, Bedragen(h))
        h.Close()
        k.Close()
    End Sub

    <Fact>
    Public Sub WkrBookingsAreAddedChangedAndDeleted()
        WkrWerkgever()
        Dim h = WKR.My.MyProject.Forms.FrmWkrHfd
        h.Show()
        h.CmdBoek.PerformClick()
        Dim b = WKR.My.MyProject.Forms.FrmBoek
        ' A change abandoned by New does not turn the new booking into a change.
        b.LL.SelectedIndex = 0
        b.CmdChange.PerformClick()
        b.CmdNw.PerformClick()
        b.MebPerDatum.Text = "0103" : b.GBedrag.Text = "150,50" : b.TxtTekst.Text = "Fiets"
        b.CmdGo.PerformClick()
        ' The two bookings plus Fiets make three.
        Assert.Equal(3, b.LL.Items.Count)
        ' Index 2 is the new booking, which is raised to 350. Then index 0, the 300 booking, is
        ' deleted.
        b.LL.SelectedIndex = 2
        b.CmdChange.PerformClick()
        b.GBedrag.Text = "350"
        b.CmdGo.PerformClick()
        b.LL.SelectedIndex = 0
        b.CmdDel.PerformClick()
        b.CmdExit.PerformClick()
        ' 550 is the sum of the two bookings left, 350 and 200.
        Assert.Equal("550,00", Bedragen(h)(3))
        h.CmdSave.PerformClick()
        ' BoeT is cleared before reading, so the 12 asserted below must come from the file: ten
        ' lines before the bookings plus two bookings.
        WkrMod.BoeT = 0
        WkrMod.LeesWkr("001")
        Assert.Equal({"Fiets", "350", "Kerstpakketten", "200"}, {WkrMod.Boekingen(11, 3), WkrMod.Boekingen(11, 2), WkrMod.Boekingen(12, 3), WkrMod.Boekingen(12, 2)})
        Assert.Equal(12, WkrMod.BoeT)
        h.Close()
        WKR.My.MyProject.Forms.frmWgKies.Close()
    End Sub

    <Fact>
    Public Sub WkrOverviewIsPrintedAndItsLevyBooked()
        WkrWerkgever()
        Dim h = WKR.My.MyProject.Forms.FrmWkrHfd
        h.Show()
        h.CmdPrint.PerformClick()
        Dim p = WKR.My.MyProject.Forms.FrmPrint
        ' The second table holds the calculation. With no earlier levy here, the whole excess of
        ' 740 is levied at 80%, giving 592.
        Dim t = p.CP.Body.Children.OfType(Of RenderTable)().ElementAt(1)
        Assert.Equal({"72000", "2160", "2900", "740", "592"}, {t.Cells(1, 1).Text, t.Cells(2, 1).Text, t.Cells(3, 1).Text, t.Cells(6, 1).Text, t.Cells(7, 1).Text})
        ' Booking the levy is confirmed through Beantwoord. It writes a single line for period 12
        ' at year end, with the excess and the levy under code 80.
        Beantwoord(Sub() p.CmdEH.PerformClick())
        Dim regel = File.ReadAllLines(Pad & "001\001EINDH.DAT").Single.Replace("""", "").Split(","c)
        Assert.Equal({"12", "31/12/2020", " 740", "2L Werkkostenregeling", "80", " 592"}, {regel(0), regel(1), regel(4), regel(5), regel(11), regel(12)})
        WKR.My.MyProject.Forms.frmWgKies.Close()
    End Sub

    <Fact>
    Public Sub FreeSpaceIsThreePercentUpTo400000And1Point18Above()
        Start()
        ' 3% of 72000 is 2160, and 3% of 400000 is 12000. Above 400000 only 1.18% is added, so
        ' 500000 gives 12000 + 1180 = 13180.
        Assert.Equal({2160.0, 12000, 13180}, {WkrMod.VrijeRuimte(72000), WkrMod.VrijeRuimte(400000), WkrMod.VrijeRuimte(500000)})
    End Sub
End Class
