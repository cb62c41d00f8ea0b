Option Strict On
Option Explicit On

Imports System.IO
Imports System.IO.Compression

Namespace Global.LessClass

    Public Class zipper
        ''' <summary>
        ''' Puts every PDF of folder dir (not its subfolders) into a new zip file zip, each under its own
        ''' file name, for ApiHelpers.UploadDocZip. A zip already at that place is overwritten.
        ''' </summary>
        Public Shared Sub MergePdfToZipNew(zip As String, dir As String)
            Using archief As New ZipArchive(File.Create(zip), ZipArchiveMode.Create)
                For Each pdf In Directory.GetFiles(dir, "*.pdf")
                    archief.CreateEntryFromFile(pdf, Path.GetFileName(pdf))
                Next
            End Using
        End Sub
    End Class

End Namespace
