Imports BririLia

''' <summary>
''' The slip layout editor (010 frm_LayoutOptions): a layout loaded, changed and saved to
''' layout.kop, and the command line "Layout wg wn datum tijd nr" opening it on that layout.
''' </summary>
Public Class LayoutTests

    <Fact>
    Public Sub LayoutIsLoadedChangedSavedAndReadBack()
        NieuwPad()
        StartAltijd()
        instellingen.layOutCode = "103"
        Dim editor As New frm_LayoutOptions
        ' DoEvents lets the shown form handle its pending messages before its controls are read.
        editor.Show() : Application.DoEvents()
        ' Layout code 103 in the settings makes the editor select the third entry of the code
        ' list, whose left basis position starts at 20.
        Assert.Equal(2, Veld(Of ListBox)(editor, "lst_LayoutCodes").SelectedIndex)
        Assert.Equal("20", Veld(Of TextBox)(editor, "lgs_BasisPosLeft").Text)
        Veld(Of TextBox)(editor, "lgs_BasisPosLeft").Text = "33"
        Veld(Of TextBox)(editor, "txt_KopRegelFontName").Text = "Courier New"
        ' On tab 4, cmd_CumKopieren copies the heading font to a second field: after reloading,
        ' SV(92) holds the same font as SV(72).
        Veld(Of TabControl)(editor, "tbc_LayoutGegevens").SelectedIndex = 4
        Veld(Of Button)(editor, "cmd_CumKopieren").PerformClick()
        ' No save button is clicked in this test, yet the values asserted below are read back from
        ' the layout file after the close.
        editor.Close()

        ' LeesLayoutSlips reloads the layouts, and GetLayout fills SV with one layout's values:
        ' SV(70) is the left basis position and SV(72) the heading font.
        LeesLayoutSlips()
        GetLayout(103)
        Assert.Equal("33", SV(70))
        Assert.Equal("Courier New", SV(72))
        Assert.Equal("Courier New", SV(92))
        ' Layout 1 still has 20, so only the selected layout was changed.
        GetLayout(1)
        Assert.Equal("20", SV(70))
        ' A new editor shows the stored 33, not the default.
        editor = New frm_LayoutOptions
        editor.Show() : Application.DoEvents()
        Assert.Equal("33", Veld(Of TextBox)(editor, "lgs_BasisPosLeft").Text)
        editor.Close()
    End Sub

    ''' <summary>Line 6000 of layout.kop, the last value of layout 130 (its message in italics), survives a save.</summary>
    <Fact>
    Public Sub LastValueOfLayout130IsKeptThroughASave()
        Dim pad = NieuwPad()
        StartAltijd()
        Dim kop = Path.Combine(pad, "layout.kop")
        Dim r = File.ReadAllLines(kop) : r(5999) = """1""" : File.WriteAllLines(kop, r)
        instellingen.layOutCode = "130"
        Dim editor As New frm_LayoutOptions
        editor.Show() : Application.DoEvents()
        ' cmd_Aanpassen saves the layout, and the line must still hold the written value
        ' afterwards.
        Veld(Of Button)(editor, "cmd_Aanpassen").PerformClick()
        editor.Close()
        Assert.Equal("""1""", File.ReadAllLines(kop)(5999))
    End Sub

    <Fact>
    Public Sub CommandLineOpensTheEditorOnItsLayout()
        Dim pad = NieuwPad()
        StartAltijd()
        Dim gekozen As Integer = -1
        ' This timer closes the editor opened by LayOutActions, recording its selected index
        ' first, so the call can return and the index can be checked.
        Dim sluit As New Timer With {.Interval = 50, .Enabled = True}
        AddHandler sluit.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of frm_LayoutOptions).FirstOrDefault
                                   If f Is Nothing Then Exit Sub
                                   gekozen = Veld(Of ListBox)(f, "lst_LayoutCodes").SelectedIndex
                                   f.Close()
                               End Sub
        ' LayOutActions and layOutFromWerkgever are reached by reflection with the binding flags
        ' in Alles.
        Dim start = GetType(frm_LayoutOptions).Assembly.GetType("BririLia.LogiSalStartGeneral")
        Try
            ' The arguments are given as on a command line: program name, the Layout action,
            ' employer, employee, date, time and 5. The test expects the list to land at index 4
            ' for this last value.
            start.GetMethod("LayOutActions", Alles).Invoke(Nothing, New Object() {New String() {"logisal2020.exe", "Layout", "001", "0001", "29-02-2020", "10:00:00", "5"}})
        Finally
            sluit.Dispose()
            ' The shared flag is reset even when the call throws, so it does not carry into other
            ' tests.
            start.GetField("layOutFromWerkgever", Alles).SetValue(Nothing, False)
        End Try
        Assert.Equal(4, gekozen)
        ' The employer from the command line becomes the last opened one, and the editor is not
        ' left listed in openmodu.fix.
        Assert.Equal("001", instellingen.werkGeverLaatstGeopend)
        Assert.DoesNotContain("LAYOUT", File.ReadAllText(Path.Combine(pad, "openmodu.fix")).ToUpper)
    End Sub

    ''' <summary>
    ''' A layout changed in the editor gives the printed slip: employer 001 on layout 103 (WG(17)),
    ''' the Basisgegevens block moved and its title font changed, then a slip previewed as SlipTests does.
    ''' </summary>
    <Fact>
    Public Sub ChangedLayoutIsUsedByThePrintedSlip()
        Dim pad = NieuwPad()
        StartAltijd()
        Dim wg = Path.Combine(pad, "001", "001WG.dat")
        Dim r = File.ReadAllLines(wg) : r(16) = "103" : File.WriteAllLines(wg, r)
        instellingen.layOutCode = "103"
        Dim editor As New frm_LayoutOptions
        editor.Show() : Application.DoEvents()
        Veld(Of TextBox)(editor, "lgs_BasisPosLeft").Text = "33"
        Veld(Of TextBox)(editor, "txt_KopRegelFontName").Text = "Courier New"
        ' Unlike the first test, the changes are saved explicitly with cmd_Aanpassen.
        Veld(Of Button)(editor, "cmd_Aanpassen").PerformClick()
        editor.Close()

        ' The private Boek and Printen helpers of SlipTests are reused by reflection. Boek books a
        ' slip for employee 0001, and Printen runs the named print steps in this order before the
        ' choice screen opens.
        Dim slips = GetType(SlipTests), printen = slips.GetMethod("Printen", Alles)
        slips.GetMethod("Boek", Alles).Invoke(Nothing, {"0001", "2", "29-02-2020 10:00:00", "3100.00", "580.00", "2520.00"})
        WgNr = "001" : EmpNr = "0001"
        printen.Invoke(Nothing, {"PrintenSlipsStart", New Object() {}})
        printen.Invoke(Nothing, {"printVerschillendeWerkNemers", New Object() {False}})
        printen.Invoke(Nothing, {"GetAlgemeneGegevens", New Object() {}})
        Dim keuze As New frm_01Keuze
        keuze.Show() : Application.DoEvents()
        ' Selecting the first slip and asking for the salary specification must open exactly one
        ' preview form.
        Veld(Of ListView)(keuze, "lvw_Slips").Items(0).Selected = True
        Veld(Of Button)(keuze, "cmd_SalarisSpecificatie").PerformClick()
        Dim voorbeeld = Application.OpenForms.OfType(Of frm_01PrintSlipFile).Single
        ' The block is found as the single table whose first cell reads Basisgegevens.
        Dim titel = Veld(Of C1.Win.C1Preview.C1PrintPreviewControl)(voorbeeld, "cpp_PrintPreview").Document.Body.Children _
            .OfType(Of C1.C1Preview.RenderTable).Single(Function(t) t.Cells(0, 0).Text = "Basisgegevens")
        ' The stored 33 comes out as a position of 33 millimetres.
        Assert.Equal("33mm", titel.X.ToString)
        Assert.Equal("Courier New", titel.Style.FontName)
    End Sub
End Class
