' Stand-in for Microsoft.Office.Interop.Outlook, written for this project: only the types and members
' that LogiMail (008) names. Nothing implements them: no Outlook is installed here, so creating the
' Outlook object fails and LogiMail goes on to its own mailto: fallback.
Namespace Microsoft.Office.Interop.Outlook
    Public Enum OlDefaultFolders
        olFolderDrafts = 16
    End Enum

    Public Enum OlItemType
        olMailItem = 0
    End Enum

    Public Enum OlBodyFormat
        olFormatHTML = 2
    End Enum

    Public Interface Application
        ReadOnly Property Session As _NameSpace
        Function CreateItem(ItemType As OlItemType) As Object
    End Interface

    Public Interface _NameSpace
        Function GetDefaultFolder(FolderType As OlDefaultFolders) As MAPIFolder
    End Interface

    Public Interface MAPIFolder
    End Interface

    Public Interface Recipients
        Function Add(Name As String) As Object
    End Interface

    Public Interface Attachments
        Function Add(Source As Object) As Object
    End Interface

    Public Interface MailItem
        ReadOnly Property Recipients As Recipients
        ReadOnly Property Attachments As Attachments
        Property CC As String
        Property BCC As String
        Property Subject As String
        Property Body As String
        Property BodyFormat As OlBodyFormat
        Sub Send()
    End Interface
End Namespace
