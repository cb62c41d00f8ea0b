Imports System.IO

''' <summary>
''' What the parts of LogiMail share in one run, and the cleanup of the files that a print program
''' handed over.
''' </summary>
Public Module Modbas
    ''' <summary>The user asked (when adding a file) to remove the files after sending.</summary>
    Public Delbests As Boolean = False
    ''' <summary>A series has been sent in this run.</summary>
    Public LaIsVerstuurd As Boolean = False
    ''' <summary>The payslip list holds mails of more than one employer.</summary>
    Public Erzijnmeerwgs As Boolean = False

    ''' <summary>
    ''' A single mail removes the list the print program wrote and the attachments named in it. A
    ''' series keeps its list: it holds MailVerzonden for a next start.
    ''' </summary>
    Public Sub VerwijderGebruikteBestanden(ByVal cmdLine As String)
        Try
            Fase = 0 : ErBnaam = ""
            If cmdLine.StartsWith("SERIE") Then Exit Sub
            Dim lijst As New List(Of objMailGegevens)
            If New objMailGegevens().ReadFile(lijst, objMailGegevens.eOptie.Overig, gebruiker.loginNaam) Then
                For Each item In lijst
                    For Each bijlage In item.listAttachments
                        ErBnaam = bijlage
                        If File.Exists(bijlage) Then File.Delete(bijlage)
                    Next
                Next
                ErBnaam = objMailGegevens.BestandsNaam(objMailGegevens.eOptie.Overig, gebruiker.loginNaam)
                File.Delete(ErBnaam)
            End If
        Catch ex As Exception
            ErModule = "LogiMail - Modbas - VerwijderGebruikteBestanden" : ErPres()
        End Try
    End Sub
End Module
