<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Disposing this container disposes every component added to it, so a component that was never
    ''' added to it has to be disposed on its own.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Every control field here is declared WithEvents. Any handler in the class whose Handles
    ''' clause names a field is attached to whatever object that field holds. Assigning a different
    ''' control moves those handlers to it, and assigning Nothing detaches them. Friend scope lets
    ''' other code in the same assembly reach the controls directly.
    ''' </summary>
    Friend WithEvents GResVloer As SelnoDor.SelnoDorNumberBox
    Friend WithEvents GResProc As SelnoDor.SelnoDorNumberBox
    Friend WithEvents lblResGrtCred As System.Windows.Forms.Label
    Friend WithEvents lblResGrtDeb As System.Windows.Forms.Label
    Friend WithEvents lblResLkUitk As System.Windows.Forms.Label
    Friend WithEvents lblResLkInh As System.Windows.Forms.Label
    ''' <summary>
    ''' Five ComboBoxes are declared here, but only four Label fields share their suffixes, and
    ''' ComResOpbouw has none. While no entry is chosen, a ComboBox reports SelectedIndex as -1 and
    ''' SelectedItem as Nothing, so code reading these boxes must handle that case.
    ''' </summary>
    Friend WithEvents ComResGrtCred As System.Windows.Forms.ComboBox
    Friend WithEvents ComResGrtDeb As System.Windows.Forms.ComboBox
    Friend WithEvents ComResLkUitk As System.Windows.Forms.ComboBox
    Friend WithEvents ComResLkInh As System.Windows.Forms.ComboBox
    Friend WithEvents ComResOpbouw As System.Windows.Forms.ComboBox
    Friend WithEvents txtBicRes As System.Windows.Forms.TextBox
    Friend WithEvents lblRes3 As System.Windows.Forms.Label
    Friend WithEvents lblBanknrResv As System.Windows.Forms.Label
    Friend WithEvents LblProdCodePA As System.Windows.Forms.Label
    Friend WithEvents TxtProdCodePA As System.Windows.Forms.TextBox
    Friend WithEvents GResVrijPer As SelnoDor.SelnoDorNumberBox
    Friend WithEvents lblRes6 As System.Windows.Forms.Label
    ''' <summary>
    ''' If ThreeState is turned on, a CheckBox in the Indeterminate state still reports Checked as
    ''' True. Code that needs to tell the third state apart must read CheckState instead.
    ''' </summary>
    Friend WithEvents ChkResByzL As System.Windows.Forms.CheckBox
    Friend WithEvents ChkVakBon As System.Windows.Forms.CheckBox
    Friend WithEvents ChkUitkVrijv As System.Windows.Forms.CheckBox
    Friend WithEvents ChkResPrJN As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' RadioButtons with AutoCheck on uncheck one another only when they share the same parent
    ''' container. Whether OptResWE0, OptResWE1 and OptResWe2 act as one group therefore depends on
    ''' the container each is added to.
    ''' </summary>
    Friend WithEvents FraResWE As System.Windows.Forms.GroupBox
    Friend WithEvents OptResWE1 As System.Windows.Forms.RadioButton
    Friend WithEvents OptResWE0 As System.Windows.Forms.RadioButton
    Friend WithEvents txtResNaam As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents ChkResAktief As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' ComRes is a ListBox, unlike the Com-prefixed ComboBoxes above, so ComboBox-only members such
    ''' as DropDownStyle and MaxDropDownItems do not exist on it.
    ''' </summary>
    Friend WithEvents ComRes As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Disabling or hiding a GroupBox such as Frame1 disables or hides every control inside it. The
    ''' Location of each child is measured from the GroupBox, not from the form.
    ''' </summary>
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The period date boxes come in Begin and Eind pairs numbered 0 to 12, thirteen pairs in all.
    ''' Each pair is declared after its label, so Label32 goes with pair 0 and Label44 goes with
    ''' pair 12. Code that walks the pairs by number must cover 0 to 12 inclusive.
    ''' </summary>
    Friend WithEvents Label44 As System.Windows.Forms.Label
    ''' <summary>
    ''' The pairs are declared from pair 12 down to pair 0, but that order has no effect on layout
    ''' or tab order, which follow each control's Location and TabIndex. Each pair is two separate
    ''' fields rather than an array element, so code handling one pair by number must name both of
    ''' its fields explicitly.
    ''' </summary>
    Friend WithEvents MebLaTvEind12 As SelnoDor.SelnoDorDateBox
    Friend WithEvents MebLaTvBegin12 As SelnoDor.SelnoDorDateBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents MebLaTvEind11 As SelnoDor.SelnoDorDateBox
    Friend WithEvents MebLaTvBegin11 As SelnoDor.SelnoDorDateBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents MebLaTvEind10 As SelnoDor.SelnoDorDateBox
    Friend WithEvents MebLaTvBegin10 As SelnoDor.SelnoDorDateBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents MebLaTvEind9 As SelnoDor.SelnoDorDateBox
    Friend WithEvents MebLaTvBegin9 As SelnoDor.SelnoDorDateBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents MebLaTvEind8 As SelnoDor.SelnoDorDateBox
    Friend WithEvents MebLaTvBegin8 As SelnoDor.SelnoDorDateBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents MebLaTvEind7 As SelnoDor.SelnoDorDateBox
    Friend WithEvents MebLaTvBegin7 As SelnoDor.SelnoDorDateBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents MebLaTvEind6 As SelnoDor.SelnoDorDateBox
    Friend WithEvents MebLaTvBegin6 As SelnoDor.SelnoDorDateBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents MebLaTvEind5 As SelnoDor.SelnoDorDateBox
    Friend WithEvents MebLaTvBegin5 As SelnoDor.SelnoDorDateBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents MebLaTvEind4 As SelnoDor.SelnoDorDateBox
    Friend WithEvents MebLaTvBegin4 As SelnoDor.SelnoDorDateBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents MebLaTvEind3 As SelnoDor.SelnoDorDateBox
    Friend WithEvents MebLaTvBegin3 As SelnoDor.SelnoDorDateBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents MebLaTvEind2 As SelnoDor.SelnoDorDateBox
    Friend WithEvents MebLaTvBegin2 As SelnoDor.SelnoDorDateBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents MebLaTvEind1 As SelnoDor.SelnoDorDateBox
    Friend WithEvents MebLaTvBegin1 As SelnoDor.SelnoDorDateBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents MebLaTvEind0 As SelnoDor.SelnoDorDateBox
    Friend WithEvents MebLaTvBegin0 As SelnoDor.SelnoDorDateBox
    Friend WithEvents chkPerDat As System.Windows.Forms.CheckBox
    Friend WithEvents ChkMeldKopie As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A ListBox such as lstLaTv reports SelectedIndex as -1 when nothing is selected, for example
    ''' right after its Items are cleared. Reading Items(SelectedIndex) without a check at that
    ''' point throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents lstLaTv As System.Windows.Forms.ListBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents FraDU As System.Windows.Forms.GroupBox
    Friend WithEvents CmdZoek As System.Windows.Forms.Button
    Friend WithEvents TxtCaoZoek As System.Windows.Forms.TextBox
    Friend WithEvents ChkPelsalixVerjaarPlus As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPelsalixVerjaarMin As System.Windows.Forms.CheckBox
    Friend WithEvents ChkFranUren As System.Windows.Forms.CheckBox
    Friend WithEvents ChkUitzend As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAutoVrijval As System.Windows.Forms.CheckBox
    Friend WithEvents txtCaoAgra As System.Windows.Forms.TextBox
    Friend WithEvents lblCaoAgra As System.Windows.Forms.Label
    Friend WithEvents ChkSchijn As System.Windows.Forms.CheckBox
    Friend WithEvents ChkOntslagen As System.Windows.Forms.CheckBox
    Friend WithEvents cmd_UwBestand As System.Windows.Forms.Button
    ''' <summary>
    ''' An OpenFileDialog is a Component, not a Control, so it never appears in a Controls
    ''' collection and is disposed with the form only if it was added to components. ShowDialog
    ''' returns DialogResult.OK only when the user confirms a choice, and FileName is meaningful
    ''' only in that case.
    ''' </summary>
    Friend WithEvents ofd_Import As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ChkTellerRes As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' VB identifiers ignore case, so OptResWe2 and OptResWE2 are the same name, and a new field
    ''' spelled OptResWE2 would clash with this one. It follows OptResWE0 and OptResWE1 in numbering
    ''' but has a lower-case e, so a case-sensitive search for the group finds only part of it.
    ''' </summary>
    Friend WithEvents OptResWe2 As System.Windows.Forms.RadioButton
    Friend WithEvents lblMaxORT As System.Windows.Forms.Label
    Friend WithEvents GMaxUurlORT As SelnoDor.SelnoDorNumberBox
    Friend WithEvents btn_ZetUitBijEmps As System.Windows.Forms.Button
    Friend WithEvents btn_ZetAanBijEmps As System.Windows.Forms.Button
    Friend WithEvents txt_RelIntPol As System.Windows.Forms.TextBox
    Friend WithEvents chk_VerhogenUren As System.Windows.Forms.CheckBox
    Friend WithEvents chkOfficieelNetto As System.Windows.Forms.CheckBox
    Friend WithEvents ChkWwVragen As System.Windows.Forms.CheckBox
    Friend WithEvents txtWachtwoord As System.Windows.Forms.TextBox
    Friend WithEvents lblWachtwoord As System.Windows.Forms.Label
    Friend WithEvents txtKvk As System.Windows.Forms.TextBox
    Friend WithEvents LblKvk As System.Windows.Forms.Label
    Friend WithEvents chkGeenBSN As System.Windows.Forms.CheckBox
    Friend WithEvents lblPensUitv As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblSectortekst As System.Windows.Forms.Label
    Friend WithEvents chkUrenSlip As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A TabPage is shown only while it is in a TabControl's TabPages collection. Removing
    ''' SubTabEss hides it without disposing it, and adding it back restores it with its child
    ''' controls intact.
    ''' </summary>
    Friend WithEvents SubTabEss As System.Windows.Forms.TabPage
    Friend WithEvents Lst_Less As System.Windows.Forms.ListBox
    Friend WithEvents Grp_Less As System.Windows.Forms.GroupBox
    Friend WithEvents btnInfoESS As System.Windows.Forms.Button
    Friend WithEvents btn_LessDelete As System.Windows.Forms.Button
    Friend WithEvents btn_LessEmps As System.Windows.Forms.Button
    Friend WithEvents btn_LessUpdate As System.Windows.Forms.Button
    Friend WithEvents Chk_LESS As System.Windows.Forms.CheckBox
    Friend WithEvents btnSector As System.Windows.Forms.Button
    ''' <summary>
    ''' ListBox items are stored as objects, and lsbSect shows each one's ToString result unless
    ''' DisplayMember is set. The text shown and the item stored can therefore differ.
    ''' </summary>
    Friend WithEvents lsbSect As System.Windows.Forms.ListBox
    Friend WithEvents lblSector As System.Windows.Forms.Label
    Friend WithEvents btnZipHD As System.Windows.Forms.Button
    Friend WithEvents lblEssExit As System.Windows.Forms.Label
    Friend WithEvents lblVpMeldExit As System.Windows.Forms.Label
    Friend WithEvents btnEssHelp As System.Windows.Forms.Button
    Friend WithEvents GStartPeriodeLA As SelnoDor.SelnoDorNumberBox
    Friend WithEvents Label4 As System.Windows.Forms.Label

    ''' <summary>
    ''' Until they are assigned, the String fields here hold Nothing, the Integer fields hold 0 and
    ''' SluitCancel holds False. A read before the first assignment sees those values.
    ''' </summary>
    Private WgEMWn As String
    ''' <summary>
    ''' Integer is 32-bit, with a range of -2,147,483,648 to 2,147,483,647. Unless overflow checks
    ''' are switched off for the project, arithmetic that goes past that range raises an
    ''' OverflowException instead of wrapping.
    ''' </summary>
    Private AantEmps As Integer
    Private UviWgNr As String
    Private RSP As Integer
    Private RSW As Integer
    Private RSO As Integer
    Private OudeWgNaam As String
    Private OudeZkNaam As String
    Private SluitCancel As Boolean
    Private NweImp As String
    Private CloseKomtVan As String
    ''' <summary>
    ''' Of these String fields, only ZendEmail starts as an empty string rather than Nothing, so
    ''' members such as Length can be called on it before any assignment. VB's = operator treats
    ''' Nothing and "" as equal, so comparing the other String fields with "" cannot tell the two
    ''' states apart.
    ''' </summary>
    Private ZendEmail As String = ""
    ''' <summary>
    ''' Holds Nothing until an instance is assigned, so any member access before that raises a
    ''' NullReferenceException.
    ''' </summary>
    Private bicNummers As SelnoDor.objBicNummer
End Class
