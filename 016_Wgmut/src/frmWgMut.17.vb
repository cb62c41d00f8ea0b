''' <summary>
''' Run through BeginInvoke from the Enter handlers, once the focus has settled: the field's text
''' is selected whole, so typing replaces it.
''' </summary>
Partial Public Class frmWgMut
    Private Sub SelMaskenterLbnr()
        MebLBnr.SelectAll()
    End Sub
    Private Sub SelMaskenterbestand()
        txtBestand.SelectAll()
    End Sub
    Private Sub SelMaskenterPdfOpslag()
        txtPdfOpslag.SelectAll()
    End Sub
    Private Sub SelMaskenterProdCodePA()
        TxtProdCodePA.SelectAll()
    End Sub
    Private Sub SelMaskenterPvfAchmea()
        txtPvfAchmea.SelectAll()
    End Sub
    Private Sub SelMaskResNaam()
        txtResNaam.SelectAll()
    End Sub
    Private Sub SelMaskContact()
        txtContact.SelectAll()
    End Sub
    Private Sub SelMaskEmail()
        txtEmail.SelectAll()
    End Sub
    Private Sub SelMaskFaxnr()
        txtFaxnr.SelectAll()
    End Sub
    Private Sub SelMaskPlaats()
        txtPlaats.SelectAll()
    End Sub
    Private Sub SelMaskStraat()
        txtStraat.SelectAll()
    End Sub
    Private Sub txtMeldNweEmp_Gfs()
        txtMeldNweEmp.SelectAll()
    End Sub
    Private Sub txtMelding_Gfs()
        txtMelding.SelectAll()
    End Sub
    Private Sub MebUvi_Gfs()
        MebUvi.SelectAll()
    End Sub
End Class
