Imports System.Reflection
Imports BririLia

''' <summary>
''' The main program (010, logisal2020.exe): password and multi-user login, the users list, a menu
''' item starting its program and the button settings. Dialogs are answered by a timer.
''' </summary>
Public Class MainProgramTests
    Implements IDisposable
    Private Const Alles As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Private ReadOnly meldingen As New List(Of String)
    Private antwoord As String = ""
    Private wachtwoord As String = ""
    Private WithEvents beantwoord As New Timer With {.Interval = 50, .Enabled = True}

    ''' <summary>Message boxes are kept and answered Yes; the InputBox gets antwoord, frm_Gebruiker wachtwoord.</summary>
    Private Sub beantwoord_Tick(sender As Object, e As EventArgs) Handles beantwoord.Tick
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            Select Case f.GetType.Name
                Case "MessageBoxForm"
                    meldingen.Add(CStr(f.GetType.GetField("msgbox_text", Alles)?.GetValue(f)))
                    f.DialogResult = DialogResult.Yes
                Case "InputBox"
                    Veld(Of TextBox)(f, "txtAntwoord").Text = antwoord
                    f.DialogResult = DialogResult.OK
                Case "frm_Gebruiker"
                    If Veld(Of TextBox)(f, "txt_Wachtwoord").Text = "" Then
                        Veld(Of TextBox)(f, "txt_Wachtwoord").Text = wachtwoord
                        Veld(Of Button)(f, "cmd_Ok").PerformClick()
                    End If
            End Select
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        beantwoord.Dispose()
        For Each f In Application.OpenForms.Cast(Of Form).ToList : f.Close() : Next
    End Sub

    Private Shared Function Veld(Of T)(obj As Object, naam As String) As T
        Dim p = obj.GetType.GetProperty(naam, Alles)
        Return CType(If(p IsNot Nothing, p.GetValue(obj), obj.GetType.GetField(naam, Alles).GetValue(obj)), T)
    End Function

    Private Shared Function Start(Of T As {Form, New})() As T
        Dim frm As New T
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Calls a Sub of the start module (LogiSalStartGeneral, Friend in logisal2020.exe).</summary>
    Private Shared Function Startmodule() As Type
        Return GetType(frm_HoofdMenu).Assembly.GetType("BririLia.LogiSalStartGeneral")
    End Function

    <Fact>
    Public Sub PasswordIsSetAndLoginRefusesAWrongOne()
        NieuwPad()
        StartAltijd()
        Dim wijzig = Start(Of frm_WijzigWachtwoord)()
        Veld(Of TextBox)(wijzig, "txt_WachtwoordNieuw").Text = "geheim"
        Veld(Of TextBox)(wijzig, "txt_WachtwoordControle").Text = "geheim"
        Veld(Of Button)(wijzig, "cmd_Ok").PerformClick()
        instellingen = New objInstellingen : instellingen.ReadFile()
        Assert.Equal("geheim", instellingen.wachtWoord)

        Dim login = Start(Of frm_Login)()
        Veld(Of TextBox)(login, "txt_Wachtwoord").Text = "fout"
        Veld(Of Button)(login, "cmd_Ok").PerformClick()
        Assert.Contains("Wachtwoord is niet juist.", meldingen)
        Assert.NotEqual(DialogResult.OK, login.DialogResult)
        Veld(Of TextBox)(login, "txt_Wachtwoord").Text = "geheim"
        Veld(Of Button)(login, "cmd_Ok").PerformClick()
        Assert.Equal(DialogResult.OK, login.DialogResult)
    End Sub

    <Fact>
    Public Sub UserIsCreatedSavedLoggedInAndDeleted()
        Dim pad = NieuwPad()
        StartAltijd()
        instellingen.multiUser = "199959"
        Startmodule.GetMethod("LeesUserList").Invoke(Nothing, Nothing)
        Dim lijst = Start(Of frm_LijstGebruikers)()
        antwoord = "ABC" : wachtwoord = "pw1"
        Veld(Of Button)(lijst, "cmd_Toevoegen").PerformClick()
        Assert.Equal("""ABC""", File.ReadAllLines(Path.Combine(pad, "userlist.kop"))(0))
        Dim gelezen As New objUser
        gelezen.ReadFile(instellingen, "ABC")
        Assert.Equal("ABC", gelezen.loginNaam)
        Assert.NotEqual("pw1", gelezen.wachtWoord)
        Assert.Contains("ABC", Veld(Of ListBox)(lijst, "lst_Users").Items.Cast(Of String))

        Dim login = Start(Of frm_LoginUser)()
        Veld(Of ComboBox)(login, "cbo_Gebruiker").SelectedItem = "ABC"
        Veld(Of TextBox)(login, "txt_Wachtwoord").Text = "fout"
        Veld(Of Button)(login, "cmd_Ok").PerformClick()
        Assert.Contains("Wachtwoord is niet juist.", meldingen)
        Assert.NotEqual(DialogResult.OK, login.DialogResult)
        Veld(Of TextBox)(login, "txt_Wachtwoord").Text = "pw1"
        Veld(Of Button)(login, "cmd_Ok").PerformClick()
        Assert.Equal(DialogResult.OK, login.DialogResult)
        Assert.Equal("ABC", gebruiker.loginNaam)

        Veld(Of ListBox)(lijst, "lst_Users").SelectedItem = "ABC"
        Veld(Of Button)(lijst, "cmd_Verwijderen").PerformClick()
        Assert.False(File.Exists(Path.Combine(pad, "userABC.kop")))
        Assert.DoesNotContain("""ABC""", File.ReadAllLines(Path.Combine(pad, "userlist.kop")))
    End Sub

    <Fact>
    Public Sub MenuItemStartsItsProgramWithTheLoginName()
        Dim pad = NieuwPad()
        StartAltijd()
        ' A script under the program's name records how it was started (Mono starts it directly).
        Dim exe = Path.Combine(pad, "betalen.exe")
        File.WriteAllText(exe, "#!/bin/sh" & vbLf & "echo ""$0 $*"" > """ & pad & "/gestart.txt""" & vbLf)
        Process.Start("chmod", "+x " & exe).WaitForExit()
        gebruiker.loginNaam = "ABC"
        Dim menu As New frm_HoofdMenu
        Veld(Of ToolStripMenuItem)(menu, "BetalenToolStripMenuItem").PerformClick()
        Dim gestart = Path.Combine(pad, "gestart.txt")
        For i = 1 To 100
            If File.Exists(gestart) AndAlso File.ReadAllText(gestart).Contains(" ") Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Assert.EndsWith("betalen.exe ABC", File.ReadAllText(gestart).Trim)
    End Sub

    <Fact>
    Public Sub ButtonSettingsAreSaved()
        NieuwPad()
        StartAltijd()
        instellingen.KnoppenHoofdmenu = ""
        Dim knoppen = Start(Of frm_Knoppen)()
        Veld(Of Button)(knoppen, "btn_Sjabloon1").PerformClick()
        Veld(Of Button)(knoppen, "cmd_Einde").PerformClick()
        instellingen = New objInstellingen : instellingen.ReadFile()
        Assert.StartsWith("H100/B100/BER255/PRI16711680/", instellingen.KnoppenHoofdmenu)
    End Sub
End Class
