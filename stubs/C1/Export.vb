' Stand-in for the ComponentOne C1 PDF export (C1.C1Preview.Export) and C1.C1Pdf, written for
' this project. The laid-out pages are written with PDFsharp; a user password encrypts the file.
Imports System.Drawing
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace C1.C1Preview.Export

Public Class ExportProvider
    Public Function NewExporter() As Exporter
        Return New PdfExporter()
    End Function
End Class

Public NotInheritable Class ExportProviders
    Public Shared ReadOnly Property PdfExportProvider As New ExportProvider
End Class

Public MustInherit Class Exporter
    ''' <summary>
    ''' ShowOptions is never read here, so Export writes the file at once, while C1's exporter shows
    ''' its export options dialog first when this is true.
    ''' </summary>
    Public Document As C1PrintDocument, ShowOptions As Boolean
    Public MustOverride Sub Export(fileName As String)
End Class

Public Class PdfSecurityOptions
    Public UserPassword As String = ""
    Public AllowEditContent, AllowEditAnnotations, AllowCopyContent As Boolean
End Class

Public Class PdfExporter
    Inherits Exporter
    Public ReadOnly Security As New PdfSecurityOptions With {.AllowEditContent = True, .AllowEditAnnotations = True, .AllowCopyContent = True}
    Public Range As OutputRange

    Public Overrides Sub Export(fileName As String)
        PdfFonts.Init()
        Dim pages = New Engine(Document).Run()
        If Range IsNot Nothing Then pages = pages.Skip(Math.Max(0, Range.First - 1)).Take(Math.Max(0, Range.Last - Math.Max(1, Range.First) + 1)).ToList()
        Using pdf As New PdfDocument()
            pdf.Info.Title = If(Document.DocumentInfo.Title, "")
            pdf.Info.Subject = If(Document.DocumentInfo.Subject, "")
            pdf.Info.Creator = If(Document.DocumentInfo.Creator, "")
            For Each p In pages
                Dim pg = pdf.AddPage()
                pg.Width = XUnit.FromMillimeter(p.W) : pg.Height = XUnit.FromMillimeter(p.H)
                Using gfx = XGraphics.FromPdfPage(pg)
                    Engine.Draw(p, New PdfCanvas(gfx))
                End Using
            Next
            Dim s = pdf.SecuritySettings, restricted = Not (Security.AllowEditContent AndAlso Security.AllowEditAnnotations AndAlso Security.AllowCopyContent)
            If Not String.IsNullOrEmpty(Security.UserPassword) OrElse restricted Then
                s.UserPassword = If(Security.UserPassword, "")
                s.OwnerPassword = Guid.NewGuid().ToString("N")
                s.PermitModifyDocument = Security.AllowEditContent
                s.PermitAnnotations = Security.AllowEditAnnotations
                s.PermitExtractContent = Security.AllowCopyContent
            End If
            pdf.Save(fileName)
        End Using
    End Sub
End Class

''' <summary>Draws the engine's pages (mm) on a PDFsharp page (points).</summary>
Friend Class PdfCanvas
    Inherits Canvas
    Private Const K As Double = 72 / 25.4
    Private ReadOnly G As XGraphics
    Private Shared ReadOnly Fonts As New Dictionary(Of Font, XFont)
    Sub New(g As XGraphics)
        Me.G = g
    End Sub
    Private Shared Function XC(c As Color) As XColor
        Return XColor.FromArgb(c.A, c.R, c.G, c.B)
    End Function
    Friend Shared Function XF(f As Font) As XFont
        SyncLock Fonts
            Dim x As XFont = Nothing
            If Not Fonts.TryGetValue(f, x) Then
                Dim st = If(f.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular) Or If(f.Italic, XFontStyleEx.Italic, XFontStyleEx.Regular)
                x = New XFont(f.Name, f.SizeInPoints, st) : Fonts(f) = x
            End If
            Return x
        End SyncLock
    End Function
    Overrides Sub Fill(c As Color, x As Double, y As Double, w As Double, h As Double)
        G.DrawRectangle(New XSolidBrush(XC(c)), x * K, y * K, w * K, h * K)
    End Sub
    Overrides Sub Line(c As Color, width As Double, x1 As Double, y1 As Double, x2 As Double, y2 As Double)
        G.DrawLine(New XPen(XC(c), width * K), x1 * K, y1 * K, x2 * K, y2 * K)
    End Sub
    Overrides Sub Text(s As String, f As Font, c As Color, x As Double, y As Double, w As Double, a As AlignHorzEnum)
        Dim xf = PdfCanvas.XF(f), tw = G.MeasureString(s, xf).Width, px = x * K
        If a = AlignHorzEnum.Center Then px += (w * K - tw) / 2 Else If a = AlignHorzEnum.Right Then px += w * K - tw
        G.DrawString(s, xf, New XSolidBrush(XC(c)), px, y * K, XStringFormats.TopLeft)
    End Sub
    Overrides Sub Img(i As Image, x As Double, y As Double, w As Double, h As Double)
        Using ms As New MemoryStream()
            i.Save(ms, Imaging.ImageFormat.Png)
            ms.Position = 0
            Using xi = XImage.FromStream(ms)
                G.DrawImage(xi, x * K, y * K, w * K, h * K)
            End Using
        End Using
    End Sub
End Class

''' <summary>Finds font files for PDFsharp: Windows fonts under Windows, fontconfig's choice elsewhere,
''' and PDFsharp's FailsafeFontResolver when neither gives a TrueType file.</summary>
Friend Class PdfFonts
    Implements IFontResolver
    Private Shared _done As Boolean
    Private ReadOnly Failsafe As New PdfSharp.Snippets.Font.FailsafeFontResolver()
    Friend Shared Sub Init()
        If _done Then Return
        _done = True
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            GlobalFontSettings.UseWindowsFontsUnderWindows = True
        ElseIf GlobalFontSettings.FontResolver Is Nothing Then
            GlobalFontSettings.FontResolver = New PdfFonts()
        End If
    End Sub
    Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Dim file As String = Nothing
        Try
            Dim psi As New ProcessStartInfo("fc-match", $"-s -f ""%{{file}}\n"" ""{familyName}:weight={If(bold, 200, 80)}:slant={If(italic, 100, 0)}:fontformat=TrueType""") With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .CreateNoWindow = True}
            Using p = Process.Start(psi)
                file = p.StandardOutput.ReadToEnd().Split(ChrW(10)).FirstOrDefault(Function(l) l.EndsWith(".ttf", StringComparison.OrdinalIgnoreCase))
                p.WaitForExit()
            End Using
        Catch
        End Try
        If Not String.IsNullOrEmpty(file) AndAlso file.EndsWith(".ttf", StringComparison.OrdinalIgnoreCase) AndAlso System.IO.File.Exists(file) Then
            Return New FontResolverInfo(file)
        End If
        Return Failsafe.ResolveTypeface(familyName, bold, italic)
    End Function
    Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
        If System.IO.File.Exists(faceName) Then Return System.IO.File.ReadAllBytes(faceName)
        Return Failsafe.GetFont(faceName)
    End Function
End Class
End Namespace

Namespace C1.C1Pdf
''' <summary>Placed on forms by the designer; the export goes through PdfExporter.</summary>
Public Class C1PdfDocument
    Inherits ComponentModel.Component
End Class
End Namespace
