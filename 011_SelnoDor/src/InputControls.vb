Imports System.Globalization

' Invoervelden die de schermen van alle onderdelen gebruiken. Elk veld heet in de designers
' zowel LogiSal…Box als SelnoDor…Box; de SelnoDor-naam erft van de LogiSal-klasse, want velden
' gedeclareerd als LogiSalNumberBox/LogiSalIbanBox worden aangemaakt als SelnoDor…Box.
' Getallen en datums volgen de Nederlandse notatie (decimale komma, dd-MM-yyyy).

''' <summary>
''' Getalveld. AddValue zet een getal opgemaakt neer, GetalAs* lezen de tekst ("1.234,50", ook
''' "12.5" met een losse punt als decimaalteken) als getal. AutoFill maakt het getal bij het
''' verlaten op en vult het met voorloopnullen tot MaxLength (werknemer 12 wordt "0012").
''' VerplichtNegatief maakt een positief getal negatief; zonder AllowMinSign kan geen "-"
''' worden getypt.
''' </summary>
Public Class LogiSalNumberBox
    Inherits TextBox

    Public Property AantalDecimalen As Short = 2
    Public Property AllowMinSign As Boolean = True
    Public Property AutoFill As Boolean
    Public Property Currency As Boolean
    Public Property Percentage As Boolean
    Public Property SelectAllOnFocus As Boolean
    Public Property VerplichtNegatief As Boolean

    ''' <summary>Een lege tekst maakt het veld leeg; anders wordt de waarde opgemaakt.</summary>
    Public Sub AddValue(ByVal value As String)
        If value Is Nothing OrElse Kaal(value).Length = 0 Then
            Text = ""
        Else
            AddValue(GeneralFunctions.ConvertToDouble(Kaal(value)))
        End If
    End Sub

    Public Sub AddValue(ByVal value As Double)
        Text = Opmaak(value)
    End Sub

    Public Function GetalAsDouble() As Double
        If IsEmpty() Then Return 0
        Dim getal As Double = GeneralFunctions.Afronden(GeneralFunctions.ConvertToDouble(Kaal(Text)), AantalDecimalen)
        If VerplichtNegatief AndAlso getal > 0 Then getal = -getal
        Return getal
    End Function

    Public Function GetalAsInteger() As Integer
        Return CInt(GeneralFunctions.Afronden(GetalAsDouble(), 0))
    End Function

    Public Function GetalAsDecimal() As Decimal
        Return CDec(GetalAsDouble())
    End Function

    ''' <summary>Het getal zoals de bestanden het bewaren en Val het leest: AantalDecimalen decimalen
    ''' met een punt, zonder scheidingstekens ("1234.50"); AutoFill vult aan tot MaxLength ("0012").</summary>
    Public Function GetalAsFormatted() As String
        Dim tekst As String = DoubleToDecs(GetalAsDouble(), AantalDecimalen)
        If AutoFill AndAlso MaxLength < 32767 Then tekst = tekst.PadLeft(MaxLength, "0"c)
        Return tekst
    End Function

    ''' <summary>Zonder decimaalteken en scheidingstekens, links aangevuld met nullen: 8,00 uur met
    ''' lengte 4 wordt "0800" (zo staan de roosteruren in Emp(86)).</summary>
    Public Function GetalAsFilledNoDecimalSign(ByVal lengte As Integer) As String
        Return GeneralFunctions.FormatNumber(GetalAsDouble(), AantalDecimalen, False, True) _
            .Replace(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, "").PadLeft(lengte, "0"c)
    End Function

    Public Function IsEmpty() As Boolean
        Return Text.Trim.Length = 0
    End Function

    Public Sub Reset()
        Text = ""
    End Sub

    ' Zonder groepsscheiding bij gehele getallen: "1.234" zou teruggelezen 1,234 zijn.
    Private Function Opmaak(ByVal getal As Double) As String
        If VerplichtNegatief AndAlso getal > 0 Then getal = -getal
        Dim tekst As String = GeneralFunctions.FormatNumber(getal, AantalDecimalen, False, AantalDecimalen = 0 OrElse AutoFill)
        If AutoFill AndAlso MaxLength < 32767 Then tekst = tekst.PadLeft(MaxLength, "0"c)
        If Currency Then tekst = "€ " & tekst
        If Percentage Then tekst &= " %"
        Return tekst
    End Function

    Private Shared Function Kaal(ByVal tekst As String) As String
        Return tekst.Replace("€", "").Replace("%", "").Replace(" ", "").Trim
    End Function

    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        If SelectAllOnFocus Then BeginInvoke(New MethodInvoker(AddressOf SelectAll))
    End Sub

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        Dim c As Char = e.KeyChar
        If Not (Char.IsControl(c) OrElse Char.IsDigit(c) OrElse
                (c = "-"c AndAlso (AllowMinSign OrElse VerplichtNegatief)) OrElse
                ((c = ","c OrElse c = "."c) AndAlso AantalDecimalen > 0)) Then e.Handled = True
        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        If Not IsEmpty() Then
            If AutoFill Then
                Text = GetalAsFormatted()
            ElseIf VerplichtNegatief AndAlso Not Text.Trim.StartsWith("-") AndAlso GetalAsDouble() <> 0 Then
                Text = "-" & Text.Trim
            End If
        End If
        MyBase.OnLeave(e)
    End Sub
End Class

Public Class SelnoDorNumberBox : Inherits LogiSalNumberBox : End Class

''' <summary>
''' Datumveld met masker "00/00/0000" of "00/00" (dag/maand; het jaar is dan
''' instellingen.boekJaar). Text houdt "/" als scheiding ("01/01", zoals WG(21) het bewaart);
''' DatumAsFormatted geeft de Nederlandse notatie "01-01". Bij het verlaten wordt de datum
''' gecontroleerd; nullen zijn alleen goed met AllowZeros, een ongeldige datum wordt na een
''' melding gewist.
''' </summary>
Public Class LogiSalDateBox
    Inherits MaskedTextBox

    Public Property AllowZeros As Boolean
    Public Property SelectAllOnFocus As Boolean

    Public Sub New()
        ' Onder nl-NL zou de "/" van het masker een "-" worden.
        Culture = CultureInfo.InvariantCulture
        Mask = "00/00/0000"
    End Sub

    ''' <summary>Zet "01/01", "31-12-2020" enz. in het veld; controle toont de melding die ook
    ''' bij het verlaten komt.</summary>
    Public Sub AddValue(ByVal value As String, Optional ByVal controle As Boolean = True)
        Text = Cijfers(value)
        If controle Then Controleer()
    End Sub

    Public Sub AddValue(ByVal value As Date, Optional ByVal controle As Boolean = True)
        AddValue(value.ToString(If(Mask = "00/00", "ddMM", "ddMMyyyy"), CultureInfo.InvariantCulture), controle)
    End Sub

    ''' <summary>Maakt het veld leeg; een leeg veld geeft bij controle geen melding.</summary>
    Public Sub Reset(Optional ByVal controle As Boolean = True)
        Text = ""
        If controle Then Controleer()
    End Sub

    ''' <summary>Leeg of alleen nullen.</summary>
    Public Function IsEmpty() As Boolean
        Return Val(Cijfers(Text)) = 0
    End Function

    ''' <summary>"dd/MM", om zelf een jaar achter te zetten.</summary>
    Public Function DatumAsDagMaand() As String
        Return Strings.Left(Text, 5)
    End Function

    Public Function DatumAsFormatted() As String
        Return Text.Replace("/", "-")
    End Function

    ''' <summary>De datum; bij "00/00" in het boekjaar. Geen geldige datum geeft Date.MinValue.</summary>
    Public Function DatumAsDate() As Date
        Dim datum As Date
        GeneralFunctions.ConvertToDate(Text, datum, Mask)
        Return datum
    End Function

    ''' <summary>True als de gegeven datum (in dit masker, bv. DatumAsDagMaand van het
    ''' t/m-veld) vóór de datum in dit veld ligt.</summary>
    Public Function ControleOpDatum(ByVal datum As String) As Boolean
        Dim andereDatum As Date
        GeneralFunctions.ConvertToDate(datum, andereDatum, Mask)
        Return andereDatum < DatumAsDate()
    End Function

    Private Sub Controleer()
        Dim datum As Date
        If Cijfers(Text).Length = 0 OrElse (IsEmpty() And AllowZeros) Then Return
        If IsEmpty() OrElse Not MaskCompleted OrElse Not GeneralFunctions.ConvertToDate(Text, datum, Mask) Then
            MessageBox.Show("Geen geldige datum", GeneralFunctions.applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Text = ""
        End If
    End Sub

    Private Shared Function Cijfers(ByVal tekst As String) As String
        Return New String(tekst.Where(Function(c) Char.IsDigit(c)).ToArray())
    End Function

    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        If SelectAllOnFocus Then BeginInvoke(New MethodInvoker(AddressOf SelectAll))
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        Controleer()
        MyBase.OnLeave(e)
    End Sub
End Class

Public Class SelnoDorDateBox : Inherits LogiSalDateBox : End Class

''' <summary>
''' Veld voor nummers met een masker (loonbelastingnummer "0000.00.000.\L.00", Becon-,
''' aansluitnummers). Bij het verlaten is InternalError True, met een melding, als het nummer
''' niet volledig is of alleen nullen bevat zonder AllowZeros; het scherm doet zijn eigen
''' controle alleen zonder InternalError.
''' </summary>
Public Class LogiSalMaskedBox
    Inherits MaskedTextBox

    Public Property AllowZeros As Boolean
    Public Property SelectAllOnFocus As Boolean
    Private fout As Boolean

    Public ReadOnly Property InternalError As Boolean
        Get
            Return fout
        End Get
    End Property

    ''' <summary>Alleen de ingevulde tekens, zonder de vaste tekens van het masker.</summary>
    Public ReadOnly Property TextNotFormatted As String
        Get
            Return MaskedTextProvider.ToString(False, False).Trim
        End Get
    End Property

    ''' <summary>Met de vaste tekens van het masker, bv. "1234.56.789.L.01".</summary>
    Public ReadOnly Property TextAsFormatted As String
        Get
            Return MaskedTextProvider.ToString(False, True)
        End Get
    End Property

    ''' <summary>Neemt de cijfers over, opgemaakt of niet ("1234.56.789.L.01" of "123456789L01").</summary>
    Public Sub AddValue(ByVal value As String)
        Text = New String(value.Where(Function(c) Char.IsDigit(c)).ToArray())
    End Sub

    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        If SelectAllOnFocus Then BeginInvoke(New MethodInvoker(AddressOf SelectAll))
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        Dim invoer As String = TextNotFormatted
        fout = invoer.Length > 0 AndAlso (Not MaskCompleted OrElse (Not AllowZeros AndAlso Val(invoer) = 0))
        If fout Then MessageBox.Show("Onvolledig of ongeldig nummer", "Controle", MessageBoxButtons.OK, MessageBoxIcon.Information)
        MyBase.OnLeave(e)
    End Sub
End Class

''' <summary>BSN-veld (masker "0000,00,000"): een volledig nummer moet de elfproef doorstaan;
''' 000000000 alleen met AllowZeros.</summary>
Public Class LogiSalBsnBox
    Inherits LogiSalMaskedBox

    Protected Overrides Sub OnLeave(e As EventArgs)
        If MaskCompleted AndAlso Val(TextNotFormatted) <> 0 AndAlso Not GeneralFunctions.CheckBSNNummer(TextNotFormatted, AllowZeros) Then
            MessageBox.Show("Geen geldig BSN-nummer", "Controle", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        MyBase.OnLeave(e)
    End Sub
End Class

''' <summary>
''' IBAN-veld. Bij het verlaten controleert CheckIban de invoer (zonder melding met
''' NoErrorMessage); ibanFout is dan True bij een ongeldig nummer. Een goed nummer wordt
''' zonder spaties in hoofdletters teruggezet. Leeg is goed met AllowEmptyField.
''' </summary>
Public Class LogiSalIbanBox
    Inherits TextBox

    Public Property AllowEmptyField As Boolean
    Public Property NoErrorMessage As Boolean
    Public Property SelectAllOnFocus As Boolean
    Private fout As Boolean

    Public ReadOnly Property ibanFout As Boolean
        Get
            Return fout
        End Get
    End Property

    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        If SelectAllOnFocus Then BeginInvoke(New MethodInvoker(AddressOf SelectAll))
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        Dim iban As String = Text.Trim
        If iban.Length = 0 AndAlso AllowEmptyField Then
            fout = False
        Else
            fout = Not GeneralFunctions.CheckIban(iban, NoErrorMessage)
            If Not fout Then Text = iban
        End If
        MyBase.OnLeave(e)
    End Sub
End Class

Public Class SelnoDorIbanBox : Inherits LogiSalIbanBox : End Class
