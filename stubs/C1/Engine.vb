' Stand-in for the ComponentOne C1 report engine, written for this project.
' Lays a C1PrintDocument out into pages of drawing operations (in mm); the same pages are drawn
' on a System.Drawing Graphics (preview, print) and on a PDFsharp XGraphics (PDF export).
Imports System.Drawing
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace C1.C1Preview

''' <summary>Drawing target, in mm from the top left of the page.</summary>
Friend MustInherit Class Canvas
    MustOverride Sub Fill(c As Color, x As Double, y As Double, w As Double, h As Double)
    MustOverride Sub Line(c As Color, width As Double, x1 As Double, y1 As Double, x2 As Double, y2 As Double)
    ''' <summary>One line of text whose top is at y, aligned within [x, x + w].</summary>
    MustOverride Sub Text(s As String, f As Font, c As Color, x As Double, y As Double, w As Double, a As AlignHorzEnum)
    MustOverride Sub Img(i As Image, x As Double, y As Double, w As Double, h As Double)
End Class

''' <summary>Draws on a Graphics in pixels: page position (ox, oy) and k pixels per mm.</summary>
Friend Class GdiCanvas
    Inherits Canvas
    Friend Shared ReadOnly Fmt As New StringFormat(StringFormat.GenericTypographic) With {.FormatFlags = StringFormatFlags.FitBlackBox Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip Or StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap}
    Private Shared ReadOnly Fonts As New Dictionary(Of String, Font)
    Private ReadOnly G As Graphics, OX, OY, K, TK As Double
    ''' <summary>(ox, oy): where the page's top left is, in mm; k: pixels per mm for shapes; tk: the same for text
    ''' (Mono's print surface places text in points whatever the page unit).</summary>
    Sub New(g As Graphics, ox As Double, oy As Double, k As Double, Optional tk As Double = 0)
        Me.G = g : Me.OX = ox : Me.OY = oy : Me.K = k : Me.TK = If(tk = 0, k, tk)
        g.PageUnit = GraphicsUnit.Pixel
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
    End Sub
    Private Function PX(x As Double) As Single
        Return CSng((OX + x) * K)
    End Function
    Private Function PY(y As Double) As Single
        Return CSng((OY + y) * K)
    End Function
    ''' <summary>The font at the pixel size this canvas needs.</summary>
    Private Function Scaled(f As Font) As Font
        Dim size = CSng(Math.Max(0.5, f.SizeInPoints * 25.4 / 72 * TK)), key = $"{f.Name}|{CInt(f.Style)}|{size:0.00}"
        SyncLock Fonts
            Dim r As Font = Nothing
            If Not Fonts.TryGetValue(key, r) Then
                If Fonts.Count > 500 Then Fonts.Clear()
                r = New Font(f.FontFamily, size, f.Style, GraphicsUnit.Pixel) : Fonts(key) = r
            End If
            Return r
        End SyncLock
    End Function
    Overrides Sub Fill(c As Color, x As Double, y As Double, w As Double, h As Double)
        Using b As New SolidBrush(c)
            G.FillRectangle(b, PX(x), PY(y), CSng(w * K), CSng(h * K))
        End Using
    End Sub
    Overrides Sub Line(c As Color, width As Double, x1 As Double, y1 As Double, x2 As Double, y2 As Double)
        Using p As New Pen(c, CSng(Math.Max(1, width * K)))
            G.DrawLine(p, PX(x1), PY(y1), PX(x2), PY(y2))
        End Using
    End Sub
    Overrides Sub Text(s As String, f As Font, c As Color, x As Double, y As Double, w As Double, a As AlignHorzEnum)
        Dim sf = Scaled(f), tw = G.MeasureString(s, sf, PointF.Empty, Fmt).Width, lx = (OX + x) * TK
        If a = AlignHorzEnum.Center Then lx += (w * TK - tw) / 2 Else If a = AlignHorzEnum.Right Then lx += w * TK - tw
        Using b As New SolidBrush(c)
            G.DrawString(s, sf, b, CSng(lx), CSng((OY + y) * TK), Fmt)
        End Using
    End Sub
    Overrides Sub Img(i As Image, x As Double, y As Double, w As Double, h As Double)
        G.DrawImage(i, New RectangleF(PX(x), PY(y), CSng(w * K), CSng(h * K)))
    End Sub
End Class

Friend Class Engine
    Friend Class Op
        Public Kind As Integer ' 0 text, 1 fill, 2 line, 3 image
        Public X, Y, W, H, LW As Double, S As String, F As Font, C As Color, A As AlignHorzEnum, I As Image
    End Class
    Friend Class Page
        Public W, H As Double, Ops As New List(Of Op)
    End Class
    ''' <summary>An object measured for a given width; for tables the column widths, row heights and cell lines.</summary>
    Private Class Block
        Public O As RenderObject, W, H As Double, Lines As List(Of String), E As Style.Effective, Pad(3) As Double
        Public ColW(), RowH() As Double, NR, NC As Integer, Heads As New List(Of Integer)
        Public Cells As New Dictionary(Of Long, CellInfo), Covered As New HashSet(Of Long)
    End Class
    Private Class CellInfo
        Public Cell As TableCell, Lines As List(Of String), E As Style.Effective, Pad(3) As Double, Back As Color, SR, SC As Integer
    End Class

    Private Shared ReadOnly XM As PdfSharp.Drawing.XGraphics = MakeXM()
    Private Shared Function MakeXM() As PdfSharp.Drawing.XGraphics
        Export.PdfFonts.Init()
        Return PdfSharp.Drawing.XGraphics.CreateMeasureContext(New PdfSharp.Drawing.XSize(2000, 2000), PdfSharp.Drawing.XGraphicsUnit.Point, PdfSharp.Drawing.XPageDirection.Downwards)
    End Function

    Private ReadOnly D As C1PrintDocument
    Private ReadOnly Pages As New List(Of Page)
    Private Cur As Page, PW, PH, BX, BY, BW, BH As Double
    Private PrevR As RectangleF, HasContent As Boolean, Fixed As New List(Of Op)

    Sub New(doc As C1PrintDocument)
        D = doc
        Dim ps = D.PageLayout.PageSettings
        PW = ps.Width.Mm : PH = ps.Height.Mm
        BX = ps.LeftMargin.Mm : BY = ps.TopMargin.Mm
        BW = Math.Max(10, PW - BX - ps.RightMargin.Mm) : BH = Math.Max(10, PH - BY - ps.BottomMargin.Mm)
    End Sub

    ''' <summary>Text width in mm, with the PDF font's metrics so that the PDF comes out exact.</summary>
    Friend Shared Function TextW(s As String, f As Font) As Double
        If String.IsNullOrEmpty(s) Then Return 0
        SyncLock XM
            Return XM.MeasureString(s, Export.PdfCanvas.XF(f)).Width * 25.4 / 72
        End SyncLock
    End Function
    Friend Shared Function LineH(f As Font) As Double
        Return f.SizeInPoints * 25.4 / 72 * 1.17
    End Function
    ''' <summary>Breaks text into lines that fit the width (words first, then characters).</summary>
    Private Shared Function Wrap(text As String, f As Font, width As Double) As List(Of String)
        Dim res As New List(Of String)
        For Each para In If(text, "").Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ChrW(10))
            Dim line = ""
            For Each word In Regex.Split(para, "(?<= )")
                If TextW(line & word.TrimEnd(), f) <= width + 0.01 Then line &= word : Continue For
                If line <> "" Then res.Add(line.TrimEnd()) : line = ""
                For Each ch In word
                    If line <> "" AndAlso TextW(line & ch, f) > width + 0.01 Then res.Add(line) : line = ""
                    line &= ch
                Next
            Next
            res.Add(line.TrimEnd())
        Next
        Return res
    End Function

    ''' <summary>Evaluates a unit in mm: a length, or a sum such as "prev.bottom + 2mm" or "parent.width - 10mm".</summary>
    Private Function Eval(u As Unit, def As Double, Optional parentW As Double = -1) As Double
        If Not u.IsSet Then Return def
        If u.Kind = 2 Then Return u.Mm
        Dim total = 0.0, pw = If(parentW < 0, BW, parentW)
        For Each m As Match In Regex.Matches(u.Expr, "([+-]?)\s*(?:([a-z]+)\.([a-z]+)|([0-9]*[.,]?[0-9]+)\s*(mm|cm|in|pt)?)")
            Dim v As Double
            If m.Groups(2).Success Then
                Dim r = If(m.Groups(2).Value = "prev", PrevR, New RectangleF(0, 0, CSng(pw), CSng(BH)))
                v = {r.Left, r.Left, r.Top, r.Top, r.Right, r.Bottom, r.Width, r.Height}(Math.Max(0, Array.IndexOf({"left", "x", "top", "y", "right", "bottom", "width", "height"}, m.Groups(3).Value)))
            Else
                v = New Unit(m.Groups(4).Value & m.Groups(5).Value).Mm
            End If
            total += If(m.Groups(1).Value = "-", -v, v)
        Next
        Return total
    End Function

    Private Shared Function Pads(offs As IEnumerable(Of Offsets)) As Double()
        Dim p(3) As Double
        For Each o In offs
            If o Is Nothing Then Continue For
            Dim sides = {o.Left, o.Top, o.Right, o.Bottom}
            For k = 0 To 3
                If sides(k).IsSet Then p(k) += sides(k).Mm
            Next
        Next
        Return p
    End Function

    ''' <summary>Measures an object for the available width.</summary>
    Private Function Prep(o As RenderObject, avail As Double) As Block
        Dim b As New Block With {.O = o}
        b.W = Eval(o.Width, avail, avail)
        ' Only RenderText, RenderImage and RenderTable are measured from their content. Any other
        ' object, a RenderArea included, keeps its Width and its Height (0 when unset), and its
        ' children are never laid out. C1 sizes a RenderArea from its children wherever it sits.
        If TypeOf o Is RenderText Then
            b.E = Style.Eff(o.Style.Chain())
            b.Pad = Pads({o.Style.Padding})
            b.Lines = Wrap(DirectCast(o, RenderText).Text, b.E.Font, b.W - b.Pad(0) - b.Pad(2))
            b.H = b.Lines.Count * LineH(b.E.Font) + b.Pad(1) + b.Pad(3)
        ElseIf TypeOf o Is RenderImage Then
            Dim im = DirectCast(o, RenderImage).Image
            If im IsNot Nothing Then
                If Not o.Width.IsSet Then b.W = im.Width / Math.Max(1, im.HorizontalResolution) * 25.4
                b.H = b.W * im.Height / Math.Max(1, im.Width)
            End If
        ElseIf TypeOf o Is RenderTable Then
            PrepTable(DirectCast(o, RenderTable), b, avail)
        End If
        If o.Height.IsSet Then b.H = Eval(o.Height, b.H, avail)
        Return b
    End Function

    Private Sub PrepTable(t As RenderTable, b As Block, avail As Double)
        b.NR = t.Rows.Count : b.NC = t.Cols.Count
        For Each kv In t.Cells.Map
            b.NR = Math.Max(b.NR, CInt(kv.Key >> 20) + Math.Max(1, kv.Value.SpanRows))
            b.NC = Math.Max(b.NC, CInt(kv.Key And &HFFFFF) + Math.Max(1, kv.Value.SpanCols))
        Next
        Dim cs = t.CellStyle.Chain()
        For r = 0 To b.NR - 1
            For c = 0 To b.NC - 1
                Dim cell = t.Cells.Find(r, c)
                If cell Is Nothing OrElse b.Covered.Contains(CLng(r) << 20 Or c) Then Continue For
                Dim row = t.Rows(r), col = t.Cols(c), chain As New List(Of Style) From {cell.Style, row.Style, col.Style}
                For Each g In t.RowGroups.Groups
                    If r >= g.First AndAlso r < g.First + g.Count Then chain.Add(g.Style)
                Next
                Dim back = chain.Concat({t.CellStyle}).Select(Function(s) s.BackColor).FirstOrDefault(Function(x) Not x.IsEmpty)
                Dim padSrc = chain.Concat({t.CellStyle}).Select(Function(s) s.Padding).FirstOrDefault(Function(x) x.IsSet)
                Dim ci As New CellInfo With {.Cell = cell, .E = Style.Eff(chain.Concat(cs)), .Back = back,
                    .Pad = Pads({padSrc, t.CellStyle.Spacing, cell.Style.Spacing}),
                    .SR = Math.Max(1, Math.Min(cell.SpanRows, b.NR - r)), .SC = Math.Max(1, Math.Min(cell.SpanCols, b.NC - c))}
                b.Cells(CLng(r) << 20 Or c) = ci
                For rr = r To r + ci.SR - 1
                    For cc = c To c + ci.SC - 1
                        If rr <> r OrElse cc <> c Then b.Covered.Add(CLng(rr) << 20 Or cc)
                    Next
                Next
            Next
        Next
        ' column widths: given ones stay, the others share what is left (or fit their text when the table is Auto)
        ReDim b.ColW(b.NC - 1)
        Dim fixedSum = 0.0, autos = 0
        For c = 0 To b.NC - 1
            b.ColW(c) = If(t.Cols(c).Width.IsSet, Eval(t.Cols(c).Width, 0, avail), -1)
            If b.ColW(c) >= 0 Then fixedSum += b.ColW(c) Else autos += 1
        Next
        If autos > 0 AndAlso t.Width.Kind = 1 Then
            For Each kv In b.Cells
                Dim c = CInt(kv.Key And &HFFFFF)
                If t.Cols(c).Width.IsSet OrElse kv.Value.SC <> 1 Then Continue For
                Dim need = kv.Value.Pad(0) + kv.Value.Pad(2) + 0.5
                For Each l In Wrap(kv.Value.Cell.Text, kv.Value.E.Font, 100000)
                    need = Math.Max(need, TextW(l, kv.Value.E.Font) + kv.Value.Pad(0) + kv.Value.Pad(2) + 0.5)
                Next
                b.ColW(c) = Math.Max(b.ColW(c), need)
            Next
            For c = 0 To b.NC - 1
                If b.ColW(c) < 0 Then b.ColW(c) = 5
            Next
        ElseIf autos > 0 Then
            Dim tw = Eval(t.Width, avail, avail)
            For c = 0 To b.NC - 1
                If b.ColW(c) < 0 Then b.ColW(c) = Math.Max(1, (tw - fixedSum) / autos)
            Next
        End If
        b.W = If(b.NC = 0 OrElse t.Width.IsSet AndAlso autos > 0, Eval(t.Width, avail, avail), b.ColW.Sum())
        ' row heights: at least the given height and the text of the cells in the row
        ReDim b.RowH(b.NR - 1)
        For r = 0 To b.NR - 1
            b.RowH(r) = Eval(t.Rows(r).Height, 0, avail)
        Next
        For Each kv In b.Cells.OrderBy(Function(x) x.Value.SR)
            Dim r = CInt(kv.Key >> 20), c = CInt(kv.Key And &HFFFFF), ci = kv.Value
            Dim w = 0.0
            For cc = c To c + ci.SC - 1 : w += b.ColW(cc) : Next
            ci.Lines = Wrap(ci.Cell.Text, ci.E.Font, w - ci.Pad(0) - ci.Pad(2))
            Dim need = ci.Lines.Count * LineH(ci.E.Font) + ci.Pad(1) + ci.Pad(3), have = 0.0
            For rr = r To r + ci.SR - 1 : have += b.RowH(rr) : Next
            If need > have Then b.RowH(r + ci.SR - 1) += need - have
        Next
        For r = 0 To b.NR - 1
            If b.RowH(r) = 0 Then b.RowH(r) = LineH(Style.Eff(cs).Font)
        Next
        Dim th = b.RowH.Sum()
        If t.Height.IsSet Then
            Dim want = Eval(t.Height, th, avail)
            If want > th AndAlso b.NR > 0 Then b.RowH(b.NR - 1) += want - th
            th = Math.Max(th, want)
        End If
        b.H = th
        For Each g In t.RowGroups.Groups
            If g.PageHeader Then
                For r = g.First To Math.Min(b.NR, g.First + g.Count) - 1
                    b.Heads.Add(r)
                Next
            End If
        Next
    End Sub

    Friend Function Measure(o As RenderObject, w As Unit, h As Unit) As SizeD
        Dim b = Prep(o, Eval(w, BW))
        Return New SizeD With {.Width = b.W, .Height = If(h.Kind = 2, Math.Max(b.H, h.Mm), b.H)}
    End Function

    Private Sub AddOp(ops As List(Of Op), op As Op)
        If op.Kind = 1 AndAlso (op.C.IsEmpty OrElse op.C.A = 0) Then Return
        ops.Add(op)
    End Sub
    Private Sub Fill(ops As List(Of Op), c As Color, x As Double, y As Double, w As Double, h As Double)
        AddOp(ops, New Op With {.Kind = 1, .C = c, .X = x, .Y = y, .W = w, .H = h})
    End Sub
    Private Sub LineTo(ops As List(Of Op), l As LineDef, x1 As Double, y1 As Double, x2 As Double, y2 As Double)
        If l Is Nothing OrElse l.W.Mm <= 0 OrElse l.C.A = 0 Then Return
        ops.Add(New Op With {.Kind = 2, .C = l.C, .X = x1, .Y = y1, .W = x2, .H = y2, .LW = l.W.Mm})
    End Sub
    Private Sub Box(ops As List(Of Op), ls As LineSet, x As Double, y As Double, w As Double, h As Double)
        LineTo(ops, ls.Left, x, y, x, y + h) : LineTo(ops, ls.Right, x + w, y, x + w, y + h)
        LineTo(ops, ls.Top, x, y, x + w, y) : LineTo(ops, ls.Bottom, x, y + h, x + w, y + h)
    End Sub
    Private Sub Lines(ops As List(Of Op), ls As List(Of String), e As Style.Effective, pad As Double(), x As Double, y As Double, w As Double, h As Double)
        Dim lh = LineH(e.Font), th = ls.Count * lh + pad(1) + pad(3)
        Dim ty = y + pad(1) + If(e.VAlign = AlignVertEnum.Center, (h - th) / 2, If(e.VAlign = AlignVertEnum.Bottom, h - th, 0))
        For Each l In ls
            If l <> "" Then ops.Add(New Op With {.Kind = 0, .S = l, .F = e.Font, .C = e.Color, .A = e.HAlign, .X = x + pad(0), .Y = ty, .W = w - pad(0) - pad(2)})
            ty += lh
        Next
    End Sub

    ''' <summary>Draws a non-table block (or a whole table without page breaks) at page position x, y.</summary>
    Private Sub Emit(b As Block, x As Double, y As Double, ops As List(Of Op))
        Dim o = b.O
        If TypeOf o Is RenderTable Then
            Dim rows = Enumerable.Range(0, b.NR).ToList()
            EmitRows(b, rows, x, y, ops)
            Return
        End If
        Fill(ops, o.Style.BackColor, x, y, b.W, b.H)
        If TypeOf o Is RenderText Then
            Lines(ops, b.Lines, b.E, b.Pad, x, y, b.W, b.H)
        ElseIf TypeOf o Is RenderImage AndAlso DirectCast(o, RenderImage).Image IsNot Nothing Then
            ops.Add(New Op With {.Kind = 3, .I = DirectCast(o, RenderImage).Image, .X = x, .Y = y, .W = b.W, .H = b.H})
        ElseIf TypeOf o Is RenderRectangle Then
            Dim l = If(o.Style.ShapeLine, LineDef.Default)
            Box(ops, New LineSet With {.All = l}, x, y, b.W, b.H)
        End If
        Box(ops, o.Style.Borders, x, y, b.W, b.H)
    End Sub

    ''' <summary>Draws the given rows of a table as one piece starting at page position x, y.</summary>
    Private Sub EmitRows(b As Block, rows As List(Of Integer), x As Double, y As Double, ops As List(Of Op))
        Dim t = DirectCast(b.O, RenderTable), gl = t.Style.GridLines, cg = t.CellStyle.GridLines
        Dim ry As New Dictionary(Of Integer, Double), yy = y
        For Each r In rows
            ry(r) = yy : yy += b.RowH(r)
        Next
        Dim segH = If(rows.Count = 0, b.H, yy - y)
        Dim fills As New List(Of Op), at = ops.Count
        Fill(fills, t.Style.BackColor, x, y, b.W, segH)
        Dim cx(b.NC) As Double
        For c = 0 To b.NC - 1 : cx(c + 1) = cx(c) + b.ColW(c) : Next
        Dim grid = Function(a As LineDef, a2 As LineDef) If(a, a2)
        For i = 0 To rows.Count - 1
            Dim r = rows(i)
            For c = 0 To b.NC - 1
                Dim key = CLng(r) << 20 Or c
                If b.Covered.Contains(key) Then Continue For
                Dim ci As CellInfo = Nothing
                b.Cells.TryGetValue(key, ci)
                Dim sc = If(ci Is Nothing, 1, ci.SC), sr = If(ci Is Nothing, 1, ci.SR)
                Dim h = 0.0, lastI = i
                For k = i To Math.Min(rows.Count - 1, i + sr - 1)
                    If rows(k) <> r + (k - i) Then Exit For
                    h += b.RowH(rows(k)) : lastI = k
                Next
                Dim x0 = x + cx(c), w = cx(c + sc) - cx(c), y0 = ry(r)
                If ci IsNot Nothing Then
                    Fill(fills, ci.Back, x0, y0, w, h)
                    Lines(ops, ci.Lines, ci.E, ci.Pad, x0, y0, w, h)
                    Box(ops, ci.Cell.Style.Borders, x0, y0, w, h)
                End If
                If c = 0 Then LineTo(ops, grid(gl.Left, cg.Left), x0, y0, x0, y0 + h)
                If i = 0 Then LineTo(ops, grid(gl.Top, cg.Top), x0, y0, x0 + w, y0)
                LineTo(ops, If(c + sc >= b.NC, grid(gl.Right, cg.Right), grid(gl.Vert, cg.Vert)), x0 + w, y0, x0 + w, y0 + h)
                LineTo(ops, If(lastI >= rows.Count - 1, grid(gl.Bottom, cg.Bottom), grid(gl.Horz, cg.Horz)), x0, y0 + h, x0 + w, y0 + h)
            Next
        Next
        If rows.Count = 0 OrElse b.NC = 0 Then Box(ops, gl, x, y, b.W, segH)
        ops.InsertRange(at, fills)
    End Sub

    Private Sub NewPage()
        Cur = New Page With {.W = PW, .H = PH}
        Cur.Ops.AddRange(Fixed)
        Pages.Add(Cur)
        PrevR = RectangleF.Empty : HasContent = False
    End Sub

    ''' <summary>Lays the whole document out into pages.</summary>
    Friend Function Run() As List(Of Page)
        Dim hd = D.PageLayout.PageHeader, ft = D.PageLayout.PageFooter
        If hd IsNot Nothing Then
            Dim x = Eval(hd.X, 0), b = Prep(hd, BW - x)
            Emit(b, BX + x, BY, Fixed)
            BY += b.H : BH -= b.H
        End If
        If ft IsNot Nothing Then
            Dim x = Eval(ft.X, 0), b = Prep(ft, BW - x)
            BH -= b.H
            Emit(b, BX + x, BY + BH, Fixed)
        End If
        NewPage()
        Dim pending = False
        For Each o In D.Body.Children
            If pending OrElse o.BreakBefore = BreakEnum.Page AndAlso HasContent Then NewPage()
            pending = (o.BreakAfter = BreakEnum.Page)
            Dim x = Eval(o.X, 0), b = Prep(o, BW - x)
            Dim flows = Not o.Y.IsSet OrElse o.Y.Expr IsNot Nothing AndAlso o.Y.Expr.Contains("prev")
            Dim y = Math.Max(0, Eval(o.Y, PrevR.Bottom))
            If TypeOf o Is RenderTable AndAlso b.NR > 0 AndAlso b.NC > 0 Then
                PlaceTable(b, x, y, flows) : HasContent = True : Continue For
            End If
            If flows AndAlso HasContent AndAlso y + b.H > BH AndAlso y > 0 Then
                NewPage()
                y = Math.Max(0, Eval(o.Y, 0))
                If y + b.H > BH Then y = 0
            End If
            Emit(b, BX + x, BY + y, Cur.Ops)
            PrevR = New RectangleF(CSng(x), CSng(y), CSng(b.W), CSng(b.H))
            HasContent = True
        Next
        Return Pages
    End Function

    ''' <summary>Places a table row by row, going on to new pages and repeating its header rows there.</summary>
    Private Sub PlaceTable(b As Block, x As Double, y As Double, flows As Boolean)
        Dim seg As New List(Of Integer), top = y, body = 0
        For r = 0 To b.NR - 1
            If y + b.RowH(r) > BH AndAlso (body > 0 OrElse flows AndAlso top > 0 AndAlso HasContent) Then
                If body > 0 Then EmitRows(b, seg, BX + x, BY + top, Cur.Ops)
                NewPage() : HasContent = True
                seg.Clear() : body = 0 : top = 0 : y = 0
                If Not b.Heads.Contains(r) Then
                    For Each hr In b.Heads
                        seg.Add(hr) : y += b.RowH(hr)
                    Next
                End If
            End If
            seg.Add(r) : y += b.RowH(r)
            If Not b.Heads.Contains(r) Then body += 1
        Next
        EmitRows(b, seg, BX + x, BY + top, Cur.Ops)
        PrevR = New RectangleF(CSng(x), CSng(top), CSng(b.W), CSng(y - top))
    End Sub

    ''' <summary>Draws one laid-out page on a canvas.</summary>
    Friend Shared Sub Draw(p As Page, cv As Canvas)
        For Each op In p.Ops
            Select Case op.Kind
                Case 0 : cv.Text(op.S, op.F, op.C, op.X, op.Y, op.W, op.A)
                Case 1 : cv.Fill(op.C, op.X, op.Y, op.W, op.H)
                Case 2 : cv.Line(op.C, op.LW, op.X, op.Y, op.W, op.H)
                Case 3 : cv.Img(op.I, op.X, op.Y, op.W, op.H)
            End Select
        Next
    End Sub
End Class
End Namespace
