' Fills an about dialog with the program title, version, install folder, customer number, the file
' versions of companion DLLs and executables found in the install folder, and the OS and framework
' versions. Load sets all label texts once, Resize calls PositioningControls to stack the labels
' in rows below the OK button, and Paint draws a separator line. Every method, on an exception,
' stores its own location in ErModule before calling ErPres. File names are appended to Pad
' without a separator, so Pad is expected to end with one.
Imports System.IO
Imports LogiSal.GeneralFunctions

Public Class frm_About

    Private Sub frm_About_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'De syntax is waarschijnlijk subroutine bedoeld voor de F1 toets
        Try
            Fase = 0 : ErBnaam = ""
            ' Enter is turned into a Tab keystroke so it moves focus forward, and Exit Try skips
            ' the help check for that key; F1 and F2 both open the online help page.
            If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : e.Handled = True : Exit Try
            If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.salaris.example/categorie/salaris")
                e.Handled = True
            End If
        Catch ex As Exception
            ErModule = "Hoofdmenu - About - FormKeyDown" : ErPres()
        End Try
    End Sub

    Private Sub frm_About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Controleren of het programma voor 1 gebruiker is of meerdere
        Dim Temp As String = ""
        Try
            Fase = 0 : ErBnaam = ""
            lblKlantnr.Text = LogiKlantnr

            ' The multi-user title is chosen only when multiUser holds exactly this code string;
            ' any other value, including an empty one, gives the single-user title.
            If instellingen.multiUser = "199959" Then
                lbl_ApplicationTitle.Text = "LogiSal Salaris (Multi User)"
            Else
                lbl_ApplicationTitle.Text = "LogiSal Salarisadministratie"
            End If


            ' The same test decides the version line: in multi-user mode the login name is
            ' appended, giving the version text, then " - ", then loginNaam.
            If instellingen.multiUser = "199959" Then
                Temp = instellingen.versieNummer & " - " & gebruiker.loginNaam
            Else
                Temp = instellingen.versieNummer
            End If

            ' The character at index 5 of the version text decides the test marker, e.g. "2024.01"
            ' has "0" there and becomes "TESTversie 2024.01". A version text shorter than six
            ' characters throws here, so the catch reports it and every later label in this method
            ' stays unset.
            If Temp.Substring(5, 1) = "0" Then Temp = "TESTversie " & Temp

            lbl_Versie.Text = Temp
            ' The install folder is shown in upper case.
            lbl_Locatie.Text = Pad.ToUpper

            lbl_Omschrijving.Text = "LogiSal is een programma van Renvofen b.v. 012-3456789"

            'DLL's checken versie
            If File.Exists(Pad & "LogiSalClasses.dll") Then
                Dim myFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(Pad & "logiSalClasses.dll")
                lbl_Dll1.Text = "LogiSalClasses.dll"
                lbl_Dll1Versie.Text = "Versie " & myFVI.FileVersion
            End If
            If File.Exists(Pad & "LogiSalCustomControls.dll") Then
                Dim myFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(Pad & "LogiSalCustomControls.dll")
                lbl_Dll2.Text = "LogiSalCustomControls.dll"
                lbl_Dll2Versie.Text = "Versie " & myFVI.FileVersion
            End If
            If File.Exists(Pad & "LogiSalDataClasses.dll") Then
                Dim myFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(Pad & "LogiSalDataClasses.dll")
                lbl_Dll3.Text = "LogiSalDataClasses.dll"
                lbl_Dll3Versie.Text = "Versie " & myFVI.FileVersion
            End If
            If File.Exists(Pad & "LessClass.dll") Then
                Dim myFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(Pad & "LessClass.dll")
                lbl_DllLess.Text = "LessClass.dll"
                lbl_LessVersie.Text = "Versie " & myFVI.FileVersion
            End If


            '   20191219 ophalen versienummer LogiSal 2019 Loonaangifte.exe
            If File.Exists(Pad & "loonaangifte.exe") Then
                Dim myFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(Pad & "loonaangifte.exe")
                lblBV1nm.Text = "loonaangifte.exe"
                lblBV1Versie.Text = "Versie " & myFVI.FileVersion
            End If
            If File.Exists(Pad & "upa.exe") Then
                Dim myFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(Pad & "upa.exe")
                lblBV2nm.Text = "upa.exe"
                lblBV2Versie.Text = "Versie " & myFVI.FileVersion
            End If
            If File.Exists(Pad & "APG.exe") Then
                Dim myFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(Pad & "APG.exe")
                lblBV3nm.Text = "APG.exe"
                lblBV3Versie.Text = "Versie " & myFVI.FileVersion
            End If
            If File.Exists(Pad & "pensaang.exe") Then
                Dim myFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(Pad & "pensaang.exe")
                lblBV4nm.Text = "PA.exe"
                lblBV4Versie.Text = "Versie " & myFVI.FileVersion
            End If
            If File.Exists(Pad & "PloDiv.exe") Then
                Dim myFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(Pad & "PloDiv.exe")
                lblBV5nm.Text = "PLO.exe"
                lblBV5Versie.Text = "Versie " & myFVI.FileVersion
            End If

            'Verkrijgen versie omgeving
            lbl_OsVersie.Text = GetOSVersion()
            lbl_FrameworkVersie.Text = GetFrameworkVersion()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_About - frm_About_Load" : ErPres()
        End Try

    End Sub

    Private Sub cmd_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_OK.Click
        'sluit frm_About
        Try
            Fase = 0 : ErBnaam = ""
            Me.Close()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_About - cmd_OK_Click" : ErPres()
        End Try
    End Sub

    Private Sub cmd_Verkenner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Verkenner.Click
        'open File Verkenner
        Try
            Fase = 0 : ErBnaam = ""
            ' Passing a folder path to Process.Start lets the shell open that folder in the file
            ' explorer.
            Diagnostics.Process.Start(Pad) ' openen verkenner
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_About - cmd_Verkenner_Click" : ErPres()
        End Try
    End Sub

    Private Sub frm_About_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        'Plaats een streep
        Try
            Fase = 0 : ErBnaam = ""  '20220103 deze streep op het prg gelijk maken.
            ' The separator is drawn at a fixed height of 520, from x 10 to 20 pixels short of the
            ' form width, and does not follow the label rows placed by PositioningControls.
            e.Graphics.DrawLine(Pens.Black, 10, 520, Me.Width - 20, 520)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_About - frm_About_Paint" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Lays the labels out in rows: captions at x 20, values at x 160 (KolomI), each row 18 pixels
    ''' (RegelH) below the previous one, and each new group 8 extra pixels lower. The whole layout
    ''' hangs from cmd_OK.Top; e.g. with the OK button at 300, the description is at 300, the URL at
    ''' 318, the title at 344 and the version row at 362.
    ''' </summary>
    Private Sub PositioningControls()
        Try
            Dim RegelH = 18
            Dim KolomI = 160

            lbl_Omschrijving.Left = 20
            ' The description row shares the top of the OK button, so moving that button moves
            ' every row below it.
            lbl_Omschrijving.Top = cmd_OK.Top

            lbl_Url.Left = 20
            lbl_Url.Top = lbl_Omschrijving.Top + RegelH

            lbl_ApplicationTitle.Left = 20
            lbl_ApplicationTitle.Top = lbl_Url.Top + RegelH + 8

            lbl_VersieHeader.Left = 20
            lbl_VersieHeader.Top = lbl_ApplicationTitle.Top + RegelH
            lbl_Versie.Left = KolomI
            lbl_Versie.Top = lbl_VersieHeader.Top

            lbl_LocatieHeader.Left = 20
            lbl_LocatieHeader.Top = lbl_Versie.Top + RegelH
            lbl_Locatie.Left = KolomI
            lbl_Locatie.Top = lbl_LocatieHeader.Top

            lblKlantHeader.Left = 20
            lblKlantHeader.Top = lbl_LocatieHeader.Top + RegelH
            lblKlantnr.Left = KolomI
            lblKlantnr.Top = lblKlantHeader.Top

            lbl_HulpProgramma.Left = 20
            ' The DLL group starts 8 pixels lower than a normal row would.
            lbl_HulpProgramma.Top = lblKlantHeader.Top + RegelH + 8

            lbl_Dll1.Left = 20
            lbl_Dll1.Top = lbl_HulpProgramma.Top + RegelH
            lbl_Dll1Versie.Left = KolomI
            lbl_Dll1Versie.Top = lbl_Dll1.Top

            lbl_Dll2.Left = 20
            lbl_Dll2.Top = lbl_Dll1.Top + RegelH
            lbl_Dll2Versie.Left = KolomI
            lbl_Dll2Versie.Top = lbl_Dll2.Top

            lbl_Dll3.Left = 20
            lbl_Dll3.Top = lbl_Dll2.Top + RegelH
            lbl_Dll3Versie.Left = KolomI
            lbl_Dll3Versie.Top = lbl_Dll3.Top

            lbl_DllLess.Left = 20
            lbl_DllLess.Top = lbl_Dll3.Top + RegelH
            lbl_LessVersie.Left = KolomI
            lbl_LessVersie.Top = lbl_DllLess.Top

            lbl_Berichtverkeer.Left = 20
            ' The message-traffic group is placed below the Less row with the same 8-pixel gap.
            lbl_Berichtverkeer.Top = lbl_LessVersie.Top + RegelH + 8

            lblBV1nm.Left = 20
            lblBV1nm.Top = lbl_Berichtverkeer.Top + RegelH
            lblBV1Versie.Left = KolomI
            lblBV1Versie.Top = lblBV1nm.Top

            lblBV2nm.Left = 20
            lblBV2nm.Top = lblBV1nm.Top + RegelH
            lblBV2Versie.Left = KolomI
            lblBV2Versie.Top = lblBV2nm.Top

            lblBV3nm.Left = 20
            lblBV3nm.Top = lblBV2nm.Top + RegelH
            lblBV3Versie.Left = KolomI
            lblBV3Versie.Top = lblBV3nm.Top

            lblBV4nm.Left = 20
            lblBV4nm.Top = lblBV3nm.Top + RegelH
            lblBV4Versie.Left = KolomI
            lblBV4Versie.Top = lblBV4nm.Top

            lblBV5nm.Left = 20
            lblBV5nm.Top = lblBV4nm.Top + RegelH
            lblBV5Versie.Left = KolomI
            lblBV5Versie.Top = lblBV5nm.Top

            lbl_Systeem.Left = 20
            ' lblBV5Versie.Top equals lblBV5nm.Top, so the system group is placed below the last
            ' message-traffic row.
            lbl_Systeem.Top = lblBV5Versie.Top + RegelH + 8

            lbl_OsVersieHeader.Left = 20
            lbl_OsVersieHeader.Top = lbl_Systeem.Top + RegelH
            lbl_OsVersie.Left = KolomI
            lbl_OsVersie.Top = lbl_OsVersieHeader.Top

            lbl_FrameworkVersieHeader.Left = 20
            lbl_FrameworkVersieHeader.Top = lbl_OsVersie.Top + RegelH
            lbl_FrameworkVersie.Left = KolomI
            lbl_FrameworkVersie.Top = lbl_FrameworkVersieHeader.Top

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_About - PositioningControls" : ErPres()
        End Try
    End Sub

    Private Sub frm_About_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' Positions depend only on cmd_OK.Top and fixed constants, so a resize moves the rows
            ' only when the OK button's top has changed.
            PositioningControls()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_About - frm_About_Resize" : ErPres()
        End Try
    End Sub

    Private Sub lbl_Url_MouseHover(sender As Object, e As EventArgs) Handles lbl_Url.MouseHover
        Try
            ' The hand cursor is set on the whole form rather than on the label; MouseLeave resets
            ' it to the default cursor.
            Me.Cursor = Cursors.Hand
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_About - lbl_Url_MouseHover" : ErPres()
        End Try
    End Sub

    Private Sub lbl_Url_MouseLeave(sender As Object, e As EventArgs) Handles lbl_Url.MouseLeave
        Try
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_About - lbl_Url_MouseLeave" : ErPres()
        End Try
    End Sub

    Private Sub lbl_Url_Click(sender As Object, e As EventArgs) Handles lbl_Url.Click
        Try
            ' Opens the product website with the shell's default handler for web addresses.
            Diagnostics.Process.Start("https://www.salaris.example")
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_About - lbl_Url_Click" : ErPres()
        End Try
    End Sub
End Class
