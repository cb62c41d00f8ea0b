' Stand-in for the ComponentOne C1 report classes (C1.C1Preview), written for this project.
' It keeps what the callers put into a document (texts, tables, images, rectangles, page
' settings) so that Engine.vb can lay it out for the preview, the printer and the PDF export.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace C1.C1Preview

''' <summary>
''' Only millimetres, centimetres, inches and points exist here, whereas C1's UnitTypeEnum also has
''' units such as pixels and twips. Text in any other unit fails the length pattern in this stub and
''' is kept as an expression.
''' </summary>
Public Enum UnitTypeEnum
    Mm = 0 : Millimeter = 0 : Cm = 1 : Inch = 2 : Point = 3
End Enum
Public Enum AlignHorzEnum
    Left = 0 : Near = 0 : Center = 1 : Right = 2 : Far = 2
End Enum
Public Enum AlignVertEnum
    Top = 0 : Center = 1 : Bottom = 2
End Enum
Public Enum BreakEnum
    None = 0 : Page = 1
End Enum
Public Enum TableHeaderEnum
    None = 0 : Page = 1
End Enum
Public Enum TableSizingModeEnum
    Auto = 0 : AutoSize = 1 : GrowOnly = 2
End Enum
Public Enum PageScalingEnum
    None = 0 : Expand = 1 : FitToPage = 2 : Shrink = 3 : ShrinkToMargins = 4
End Enum

''' <summary>A length ("10mm", "0.5pt", "1in"), Auto, or an expression such as "prev.bottom + 2mm".</summary>
Public Structure Unit
    Public ReadOnly Value As Double
    Friend ReadOnly U As UnitTypeEnum, Kind As Integer, Expr As String ' Kind: 0 unset, 1 auto, 2 length, 3 expression
    Public Shared ReadOnly Auto As New Unit("auto")

    Public Sub New(value As Double, units As UnitTypeEnum)
        Me.Value = value : U = units : Kind = 2
    End Sub
    Public Sub New(text As String)
        Dim s = If(text, "").Trim().ToLowerInvariant()
        Dim m = Regex.Match(s, "^([-+]?[0-9]*[.,]?[0-9]+)\s*(mm|cm|in|pt)?$")
        If m.Success Then
            Value = Double.Parse(m.Groups(1).Value.Replace(","c, "."c), CultureInfo.InvariantCulture)
            U = CType(Math.Max(0, Array.IndexOf({"mm", "cm", "in", "pt"}, m.Groups(2).Value)), UnitTypeEnum) : Kind = 2
        Else
            Kind = If(s = "", 0, If(s = "auto", 1, 3)) : Expr = s
        End If
    End Sub
    Friend Function IsSet() As Boolean
        Return Kind >= 2
    End Function
    Friend Function Mm() As Double
        Return Value * {1, 10, 25.4, 25.4 / 72}(U)
    End Function
    Public Function ConvertUnit(units As UnitTypeEnum) As Double
        Return Mm() / {1, 10, 25.4, 25.4 / 72}(units)
    End Function
    Public Overrides Function ToString() As String
        Return If(Kind = 2, Value.ToString(CultureInfo.InvariantCulture) & {"mm", "cm", "in", "pt"}(U), Expr)
    End Function
    Public Shared Widening Operator CType(text As String) As Unit
        Return New Unit(text)
    End Operator
End Structure

''' <summary>Pages from First to Last, counted from 1.</summary>
Public Class OutputRange
    Friend ReadOnly First, Last As Integer
    Public Sub New(fromPage As Integer, toPage As Integer)
        First = fromPage : Last = toPage
    End Sub
End Class

Public Structure SizeD
    Public Width, Height As Double
End Structure

''' <summary>A line: thickness and colour. A thickness of 0 draws nothing.</summary>
Public Class LineDef
    Friend ReadOnly W As Unit, C As Color
    Public Sub New(width As Unit, color As Color)
        W = width : C = color
    End Sub
    Public Sub New(color As Color)
        Me.New(New Unit(0.5, UnitTypeEnum.Point), color)
    End Sub
    Public Shared ReadOnly [Default] As New LineDef(Color.Black)
End Class

''' <summary>The lines of Style.GridLines and Style.Borders.</summary>
Public Class LineSet
    Public Left, Top, Right, Bottom, Vert, Horz As LineDef
    Public WriteOnly Property All As LineDef
        Set(v As LineDef)
            Left = v : Top = v : Right = v : Bottom = v : Vert = v : Horz = v
        End Set
    End Property
End Class

''' <summary>Style.Padding and Style.Spacing.</summary>
Public Class Offsets
    Public Left, Top, Right, Bottom As Unit
    Public WriteOnly Property All As Unit
        Set(v As Unit)
            Left = v : Top = v : Right = v : Bottom = v
        End Set
    End Property
    Friend Function IsSet() As Boolean
        Return Left.IsSet OrElse Top.IsSet OrElse Right.IsSet OrElse Bottom.IsSet
    End Function
End Class

''' <summary>Text properties inherit from the parent style; colours, lines and offsets belong to the object itself.</summary>
Public Class Style
    Friend Parent As Style
    Private _font As Font, _hal As AlignHorzEnum?
    Public FontName As String, FontSize As Single?, FontBold, FontItalic As Boolean?, TextColor As Color?, TextAlignVert As AlignVertEnum?
    Public BackColor As Color = Color.Empty
    Public ShapeLine As LineDef
    Public ReadOnly GridLines As New LineSet, Borders As New LineSet, Padding As New Offsets, Spacing As New Offsets

    Public Property Font As Font
        Get
            Return Eff(Chain()).Font
        End Get
        Set(v As Font)
            _font = v : FontName = Nothing : FontSize = Nothing : FontBold = Nothing : FontItalic = Nothing
        End Set
    End Property
    ''' <summary>
    ''' This property is write-only in this stub, whereas C1's Style.TextAlignHorz can also be read.
    ''' </summary>
    Public WriteOnly Property TextAlignHorz As AlignHorzEnum
        Set(v As AlignHorzEnum)
            _hal = v
        End Set
    End Property

    Friend Function Chain() As List(Of Style)
        Dim l As New List(Of Style), s = Me
        While s IsNot Nothing AndAlso l.Count < 50
            l.Add(s) : s = s.Parent
        End While
        Return l
    End Function

    Friend Class Effective
        Public Font As Font, Color As Color, HAlign As AlignHorzEnum, VAlign As AlignVertEnum
    End Class
    Private Shared ReadOnly Fonts As New Dictionary(Of String, Font)

    ''' <summary>Resolves the text properties along a chain of styles, most specific first.</summary>
    Friend Shared Function Eff(chain As IEnumerable(Of Style)) As Effective
        Dim name As String = Nothing, size As Single?, bold, italic As Boolean?, col As Color?, hal As AlignHorzEnum?, val As AlignVertEnum?
        For Each s In chain
            If s Is Nothing Then Continue For
            Dim f = s._font
            If name Is Nothing Then name = If(s.FontName, f?.Name)
            If Not size.HasValue Then size = If(s.FontSize.HasValue, s.FontSize, f?.SizeInPoints)
            If Not bold.HasValue Then bold = If(s.FontBold.HasValue, s.FontBold, f?.Bold)
            If Not italic.HasValue Then italic = If(s.FontItalic.HasValue, s.FontItalic, f?.Italic)
            If Not col.HasValue Then col = s.TextColor
            If Not hal.HasValue Then hal = s._hal
            If Not val.HasValue Then val = s.TextAlignVert
        Next
        Dim r As New Effective With {.Color = If(col.HasValue AndAlso Not col.Value.IsEmpty, col.Value, Color.Black), .HAlign = hal.GetValueOrDefault, .VAlign = val.GetValueOrDefault}
        Dim fs = If(bold.GetValueOrDefault, FontStyle.Bold, FontStyle.Regular) Or If(italic.GetValueOrDefault, FontStyle.Italic, FontStyle.Regular)
        Dim key = $"{If(name, "Arial")}|{If(size, 10.0F)}|{CInt(fs)}"
        SyncLock Fonts
            If Not Fonts.TryGetValue(key, r.Font) Then
                r.Font = New Font(If(name, "Arial"), Math.Max(1.0F, If(size, 10.0F)), fs, GraphicsUnit.Point)
                Fonts(key) = r.Font
            End If
        End SyncLock
        Return r
    End Function
End Class

''' <summary>Base of everything that goes into a document body.</summary>
Public Class RenderObject
    Public Name As String = ""
    Public X, Y, Width, Height As Unit
    Public BreakBefore, BreakAfter As BreakEnum
    Public ReadOnly Style As New Style
    Public Document As C1PrintDocument

    Public Sub New()
    End Sub
    Public Sub New(doc As C1PrintDocument)
        Attach(doc)
    End Sub
    Friend Sub Attach(doc As C1PrintDocument)
        If doc Is Nothing Then Return
        Document = doc
        If Style.Parent Is Nothing Then Style.Parent = doc.Style
    End Sub
    ''' <summary>Size in mm that the object takes when laid out in the given width.</summary>
    Public Function CalcSize(width As Unit, height As Unit) As SizeD
        Return New Engine(If(Document, New C1PrintDocument())).Measure(Me, width, height)
    End Function
End Class

Public Class RenderObjectCollection
    Inherits System.Collections.ObjectModel.Collection(Of RenderObject)
    Friend Owner As RenderArea
    Protected Overrides Sub InsertItem(index As Integer, item As RenderObject)
        item.Attach(Owner.Document)
        MyBase.InsertItem(index, item)
    End Sub
End Class

''' <summary>The document body: its children are laid out top to bottom.</summary>
Public Class RenderArea
    Inherits RenderObject
    Public ReadOnly Children As New RenderObjectCollection With {.Owner = Me}
End Class

Public Class RenderText
    Inherits RenderObject
    Public Text As String = ""
    Public Sub New()
    End Sub
    Public Sub New(doc As C1PrintDocument)
        MyBase.New(doc)
    End Sub
End Class

Public Class RenderImage
    Inherits RenderObject
    Public Image As Image
End Class

Public Class RenderRectangle
    Inherits RenderObject
    Public Sub New(doc As C1PrintDocument)
        MyBase.New(doc)
    End Sub
End Class

Public Class TableCell
    Public Text As String, SpanCols As Integer = 1, SpanRows As Integer = 1
    Public ReadOnly Style As New Style
End Class
''' <summary>A column (Width) or a row (Height) of a table.</summary>
Public Class TableVector
    Public Width, Height As Unit
    Public ReadOnly Style As New Style
End Class
''' <summary>A run of rows, RowGroups(first, count); a page header group repeats on every page.</summary>
Public Class TableVectorGroup
    Friend First, Count As Integer
    Public PageHeader As Boolean
    Public ReadOnly Style As New Style
    Public WriteOnly Property Header As TableHeaderEnum
        Set(v As TableHeaderEnum)
            PageHeader = (v = TableHeaderEnum.Page)
        End Set
    End Property
End Class

''' <summary>Rows or columns of a table; reading an index past the end extends the table.</summary>
Public Class TableVectors
    Friend ReadOnly Items As New List(Of TableVector)
    Default Public ReadOnly Property Item(index As Integer) As TableVector
        Get
            While Items.Count <= index
                Items.Add(New TableVector())
            End While
            Return Items(index)
        End Get
    End Property
    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property
End Class

Public Class TableCells
    Friend T As RenderTable, Map As New Dictionary(Of Long, TableCell)
    Default Public ReadOnly Property Item(row As Integer, col As Integer) As TableCell
        Get
            Dim c = Find(row, col)
            If c Is Nothing Then
                c = New TableCell() : Map(CLng(row) << 20 Or col) = c
                T.Rows(row).ToString() : T.Cols(col).ToString()
            End If
            Return c
        End Get
    End Property
    Friend Function Find(row As Integer, col As Integer) As TableCell
        Dim c As TableCell = Nothing
        Map.TryGetValue(CLng(row) << 20 Or col, c)
        Return c
    End Function
End Class

Public Class RowGroupList
    Friend ReadOnly Groups As New List(Of TableVectorGroup)
    Default Public ReadOnly Property Item(first As Integer, count As Integer) As TableVectorGroup
        Get
            Dim g = Groups.Find(Function(x) x.First = first AndAlso x.Count = count)
            If g Is Nothing Then g = New TableVectorGroup With {.First = first, .Count = count} : Groups.Add(g)
            Return g
        End Get
    End Property
End Class

Public Class RenderTable
    Inherits RenderObject
    Public ReadOnly Cells As New TableCells With {.T = Me}, Cols As New TableVectors, Rows As New TableVectors
    Public ReadOnly RowGroups As New RowGroupList, CellStyle As New Style With {.Parent = Style}
    Public ColumnSizingMode, RowSizingMode As TableSizingModeEnum
    Public Sub New()
    End Sub
    Public Sub New(doc As C1PrintDocument)
        MyBase.New(doc)
    End Sub
End Class

Public Class PageSettings
    Public PaperKind As PaperKind = PaperKind.A4, Landscape As Boolean
    Public LeftMargin As Unit = "15mm", TopMargin As Unit = "15mm", RightMargin As Unit = "15mm", BottomMargin As Unit = "15mm"
    Private Function Paper() As Double()
        ' Only Letter, A3 and A5 get their own size in this stub, and every other PaperKind is
        ' laid out as A4. C1 uses the size of whichever paper is chosen.
        Return If(PaperKind = PaperKind.Letter, {215.9, 279.4}, If(PaperKind = PaperKind.A3, {297.0, 420}, If(PaperKind = PaperKind.A5, {148.0, 210}, {210.0, 297})))
    End Function
    Public ReadOnly Property Width As Unit
        Get
            Return New Unit(Paper()(If(Landscape, 1, 0)), UnitTypeEnum.Mm)
        End Get
    End Property
    Public ReadOnly Property Height As Unit
        Get
            Return New Unit(Paper()(If(Landscape, 0, 1)), UnitTypeEnum.Mm)
        End Get
    End Property
End Class

Public Class PageLayout
    Friend Doc As C1PrintDocument, Head, Foot As RenderObject
    Public ReadOnly PageSettings As New PageSettings
    Public Property PageHeader As RenderObject
        Get
            Return Head
        End Get
        Set(v As RenderObject)
            Head = v : v?.Attach(Doc)
        End Set
    End Property
    Public Property PageFooter As RenderObject
        Get
            Return Foot
        End Get
        Set(v As RenderObject)
            Foot = v : v?.Attach(Doc)
        End Set
    End Property
End Class

Public Class DocumentInfo
    Public Title, Subject, Creator As String
End Class

''' <summary>The document: body, page layout, base style; it lays itself out for preview, print and PDF export.</summary>
Public Class C1PrintDocument
    Inherits Component
    Public ReadOnly Body As New RenderArea, Style As New Style, DocumentInfo As New DocumentInfo
    Public ReadOnly PageLayout As New PageLayout With {.Doc = Me}
    Public DefaultUnit As UnitTypeEnum
    Friend Event Generated As EventHandler
    Friend Pages As List(Of Engine.Page)

    Public Sub New()
        Style.Font = New Font("Arial", 10)
        Body.Document = Me : Body.Style.Parent = Style
    End Sub

    ''' <summary>Lays the document out again and tells the previews showing it.</summary>
    Public Sub Generate()
        Pages = New Engine(Me).Run()
        RaiseEvent Generated(Me, EventArgs.Empty)
    End Sub

    Public Sub Print()
        Using pd = MakePrintDocument(PageScalingEnum.None)
            pd.Print()
        End Using
    End Sub
    ''' <summary>Shows the print dialog and prints when it is confirmed.</summary>
    Public Function PrintDialog() As Boolean
        Return PrintDialogWith(PageScalingEnum.None)
    End Function
    Friend Function PrintDialogWith(scaling As PageScalingEnum) As Boolean
        Using pd = MakePrintDocument(scaling), dlg As New System.Windows.Forms.PrintDialog With {.Document = pd, .UseEXDialog = True}
            If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return False
            pd.Print()
            Return True
        End Using
    End Function

    Private Function MakePrintDocument(scaling As PageScalingEnum) As PrintDocument
        Dim pages = New Engine(Me).Run(), ps = PageLayout.PageSettings, i = 0
        Dim pd As New PrintDocument With {.DocumentName = If(DocumentInfo.Title, "")}
        pd.DefaultPageSettings.Landscape = ps.Landscape
        Try
            pd.DefaultPageSettings.PaperSize = pd.PrinterSettings.PaperSizes.Cast(Of PaperSize)().First(Function(s) s.Kind = ps.PaperKind)
        Catch
        End Try
        AddHandler pd.PrintPage, Sub(s, e)
                                     Dim g = e.Graphics, k = 1.0
                                     If scaling <> PageScalingEnum.None AndAlso scaling <> PageScalingEnum.Expand Then
                                         k = Math.Min(1, Math.Min(e.PageBounds.Width * 0.254 / ps.Width.Mm, e.PageBounds.Height * 0.254 / ps.Height.Mm))
                                     End If
                                     Dim mono = Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Environment.OSVersion.Platform = PlatformID.Unix AndAlso Not pd.PrintController.IsPreview
                                     Engine.Draw(pages(i), New GdiCanvas(g, -e.PageSettings.HardMarginX * 0.254, -e.PageSettings.HardMarginY * 0.254, k * g.DpiX / 25.4, If(mono, k * 72 / 25.4, 0)))
                                     i += 1
                                     e.HasMorePages = i < pages.Count
                                 End Sub
        Return pd
    End Function

    ''' <summary>Writes the document to a PDF file (the only format here).</summary>
    Public Sub Export(fileName As String)
        Export(fileName, Nothing, False)
    End Sub
    Public Sub Export(fileName As String, showOptions As Boolean)
        Export(fileName, Nothing, showOptions)
    End Sub
    Public Sub Export(fileName As String, range As OutputRange, showOptions As Boolean)
        ' Neither the file name's extension nor showOptions changes anything here: the output is
        ' always PDF and no options dialog appears. C1 picks the export format from the extension
        ' and shows its options dialog when showOptions is True.
        Call New Export.PdfExporter With {.Document = Me, .Range = range}.Export(fileName)
    End Sub
End Class
End Namespace
