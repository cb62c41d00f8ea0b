' Stand-in for the ComponentOne C1 print preview control (C1.Win.C1Preview), written for this
' project. A ToolStripContainer with the tool strips and panels that the form designers set up,
' and a pane that shows the document's laid-out pages.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.C1Preview

Namespace C1.Win.C1Preview

Public Enum ZoomModeEnum
    Custom = 0 : ActualSize = 1 : FitWidth = 2 : PageLevel = 3
End Enum
''' <summary>
''' This enum has only None, so ShowRulers cannot ask for rulers and the pane never draws any, while
''' C1's preview pane can show horizontal and vertical rulers.
''' </summary>
<Flags> Public Enum ShowRulersFlags
    None = 0
End Enum
<Flags> Public Enum C1PreviewActionFlags
    None = 0
End Enum

Public Class PreviewPrintOptions
    Public PageScaling As PageScalingEnum
End Class

''' <summary>Shows the pages one below the other; zoom and scroll.</summary>
Public Class C1PreviewPane
    Inherits Panel
    Implements ISupportInitialize
    Private Const Gap As Integer = 12
    Private Shared ReadOnly Dpi As Single = 96
    Private _doc As C1PrintDocument, _mode As ZoomModeEnum = ZoomModeEnum.ActualSize, _zoom As Single = 1
    Public ZoomSteps As Single() = {0.25F, 0.5F, 0.75F, 1, 1.25F, 1.5F, 2, 3, 4}
    Public IntegrateExternalTools As Boolean, ShowRulers As ShowRulersFlags
    Public ReadOnly PrintOptions As New PreviewPrintOptions
    Friend Event PagesChanged As EventHandler

    Public Sub New()
        AutoScroll = True : DoubleBuffered = True : BackColor = Color.Gray
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
    End Sub
    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    Public Property Document As C1PrintDocument
        Get
            Return _doc
        End Get
        Set(v As C1PrintDocument)
            If _doc IsNot Nothing Then RemoveHandler _doc.Generated, AddressOf OnGenerated
            _doc = v
            If v Is Nothing Then Return
            AddHandler v.Generated, AddressOf OnGenerated
            If Not DesignMode Then v.Generate()
        End Set
    End Property
    Private Sub OnGenerated(sender As Object, e As EventArgs)
        AutoScrollPosition = Point.Empty
        Relayout()
    End Sub
    Friend ReadOnly Property Pages As List(Of Engine.Page)
        Get
            Return If(_doc?.Pages, New List(Of Engine.Page))
        End Get
    End Property

    Public Property ZoomMode As ZoomModeEnum
        Get
            Return _mode
        End Get
        Set(v As ZoomModeEnum)
            _mode = v : Relayout()
        End Set
    End Property
    Private Function PxPerMm() As Double
        Return _zoom * Dpi / 25.4
    End Function
    Private Sub Relayout()
        Dim ps = Pages
        Dim w = If(ps.Count = 0, 210, ps.Max(Function(p) p.W)), h = If(ps.Count = 0, 297, ps.Max(Function(p) p.H))
        Dim unit = Dpi / 25.4, cw = ClientSize.Width - 2 * Gap - SystemInformation.VerticalScrollBarWidth
        Select Case _mode
            Case ZoomModeEnum.ActualSize : _zoom = 1
            Case ZoomModeEnum.FitWidth : _zoom = CSng(Math.Max(0.1, cw / (w * unit)))
            Case ZoomModeEnum.PageLevel : _zoom = CSng(Math.Max(0.1, Math.Min(cw / (w * unit), (ClientSize.Height - 2 * Gap) / (h * unit))))
        End Select
        Dim k = PxPerMm
        AutoScrollMinSize = New Size(CInt(w * k) + 2 * Gap, CInt(ps.Sum(Function(p) p.H * k + Gap)) + Gap)
        Invalidate()
        RaiseEvent PagesChanged(Me, EventArgs.Empty)
    End Sub
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        If _mode = ZoomModeEnum.FitWidth OrElse _mode = ZoomModeEnum.PageLevel Then Relayout()
    End Sub

    Private Sub SetZoom(z As Single)
        _mode = ZoomModeEnum.Custom : _zoom = Math.Max(0.05F, Math.Min(10, z)) : Relayout()
    End Sub
    Public Sub DoZoomIn()
        SetZoom(If(ZoomSteps?.Where(Function(s) s > _zoom + 0.001).DefaultIfEmpty(_zoom * 1.25F).Min(), _zoom * 1.25F))
    End Sub
    Public Sub DoZoomOut()
        SetZoom(If(ZoomSteps?.Where(Function(s) s < _zoom - 0.001).DefaultIfEmpty(_zoom / 1.25F).Max(), _zoom / 1.25F))
    End Sub
    Public Sub DoScrollUp()
        ScrollBy(-60)
    End Sub
    Public Sub DoScrollDown()
        ScrollBy(60)
    End Sub
    Private Sub ScrollBy(dy As Integer)
        AutoScrollPosition = New Point(-AutoScrollPosition.X, Math.Max(0, -AutoScrollPosition.Y + dy))
        RaiseEvent PagesChanged(Me, EventArgs.Empty)
    End Sub
    Protected Overrides Sub OnScroll(se As ScrollEventArgs)
        MyBase.OnScroll(se)
        RaiseEvent PagesChanged(Me, EventArgs.Empty)
    End Sub
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e) : Focus()
    End Sub

    ''' <summary>Index of the page at the top of the view.</summary>
    Friend Property CurrentPage As Integer
        Get
            Dim y = Gap - AutoScrollPosition.Y * 1.0, top = 0.0, k = PxPerMm, ps = Pages
            For i = 0 To ps.Count - 1
                top += ps(i).H * k + Gap
                If top > y + ClientSize.Height / 3 Then Return i
            Next
            Return Math.Max(0, ps.Count - 1)
        End Get
        Set(i As Integer)
            Dim ps = Pages, top = 0.0
            For j = 0 To Math.Min(i, ps.Count) - 1
                top += ps(j).H * PxPerMm + Gap
            Next
            AutoScrollPosition = New Point(-AutoScrollPosition.X, CInt(top))
            Invalidate() : RaiseEvent PagesChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics, k = PxPerMm, y = Gap + AutoScrollPosition.Y * 1.0
        For Each p In Pages
            Dim w = p.W * k, h = p.H * k, x = Math.Max(Gap, (ClientSize.Width - w) / 2) + AutoScrollPosition.X
            If y + h >= 0 AndAlso y <= ClientSize.Height Then
                Dim st = g.Save()
                g.FillRectangle(Brushes.DimGray, CSng(x + 3), CSng(y + 3), CSng(w), CSng(h))
                g.FillRectangle(Brushes.White, CSng(x), CSng(y), CSng(w), CSng(h))
                g.SetClip(New RectangleF(CSng(x), CSng(y), CSng(w), CSng(h)))
                Engine.Draw(p, New GdiCanvas(g, x / k, y / k, k))
                g.Restore(st)
            End If
            y += h + Gap
        Next
    End Sub
End Class

''' <summary>
''' This view is an empty panel that draws no thumbnails, and UseImageAsThumbnail is never read,
''' unlike C1, where the view shows page thumbnails.
''' </summary>
Public Class PreviewThumbnailView
    Inherits Panel
    Public UseImageAsThumbnail As Boolean
End Class

Public Class ToolBarBase
    Public ReadOnly ToolStrip As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.None, .AutoSize = True, .Margin = Padding.Empty}
    Public WriteOnly Property Visible As Boolean
        Set(v As Boolean)
            ToolStrip.Visible = v
        End Set
    End Property
    Protected Function Btn(text As String, Optional act As Action = Nothing, Optional visible As Boolean = True) As ToolStripButton
        Dim b As New ToolStripButton(text) With {.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText, .Visible = visible}
        If act IsNot Nothing Then AddHandler b.Click, Sub() act()
        ToolStrip.Items.Add(b)
        Return b
    End Function
End Class

Public Class FileToolBar
    Inherits ToolBarBase
    Public ReadOnly Open, Save, PageSetup, Print, Reflow As ToolStripButton
    ''' <summary>
    ''' These tool tip strings are never applied to the buttons here, while C1 uses them as the
    ''' buttons' tool tip texts.
    ''' </summary>
    Public ToolTipFileOpen, ToolTipFileSave, ToolTipPageSetup, ToolTipPrint, ToolTipReflow As String
    Friend Sub New(c As C1PrintPreviewControl)
        ' Open and PageSetup are hidden and have no action in this stub, while C1 opens a saved
        ' document and shows page setup from them.
        Open = Btn("Open", , False)
        Save = Btn("PDF", AddressOf c.SaveAsPdf)
        PageSetup = Btn("Page setup", , False)
        Print = Btn("Print", Sub() c.Document?.PrintDialogWith(c.PreviewPane.PrintOptions.PageScaling))
        Reflow = Btn("Reflow", Sub() c.Document?.Generate())
    End Sub
End Class

Public Class NavigationToolBar
    Inherits ToolBarBase
    Public ReadOnly GoFirst, GoPrev, GoNext, GoLast, HistoryPrev, HistoryNext As ToolStripButton
    Public ReadOnly LblPage As New ToolStripLabel("Page"), LblOfPages As New ToolStripLabel("")
    Public ToolTipGoToFirstPage, ToolTipGoToLastPage, ToolTipGoToNextPage, ToolTipGoToPrevPage, ToolTipHistoryNext, ToolTipHistoryPrev, ToolTipPageNo As String
    Friend Sub New(c As C1PrintPreviewControl)
        Dim p = c.PreviewPane
        GoFirst = Btn("|<", Sub() p.CurrentPage = 0)
        GoPrev = Btn("<", Sub() p.CurrentPage = Math.Max(0, p.CurrentPage - 1))
        ToolStrip.Items.Add(LblPage) : ToolStrip.Items.Add(LblOfPages)
        GoNext = Btn(">", Sub() p.CurrentPage += 1)
        GoLast = Btn(">|", Sub() p.CurrentPage = p.Pages.Count - 1)
        ' The history buttons are hidden and do nothing here, while C1 moves back and forward
        ' through the pages visited.
        HistoryPrev = Btn("Back", , False) : HistoryNext = Btn("Forward", , False)
    End Sub
End Class

Public Class ZoomToolBar
    Inherits ToolBarBase
    Public ReadOnly ZoomIn, ZoomOut As ToolStripButton
    Public ReadOnly ZoomTool As New ToolStripDropDownButton("Zoom") With {.Visible = False}
    Public ReadOnly ZoomInTool As New ToolStripMenuItem("Zoom In"), ZoomOutTool As New ToolStripMenuItem("Zoom Out")
    Public ToolTipToolZoomIn, ToolTipToolZoomOut, ToolTipZoomFactor, ToolTipZoomIn, ToolTipZoomOut, ToolTipZoomTool As String
    Friend Sub New(c As C1PrintPreviewControl)
        ZoomOut = Btn("-", AddressOf c.PreviewPane.DoZoomOut)
        ZoomIn = Btn("+", AddressOf c.PreviewPane.DoZoomIn)
        AddHandler ZoomInTool.Click, Sub() c.PreviewPane.DoZoomIn()
        AddHandler ZoomOutTool.Click, Sub() c.PreviewPane.DoZoomOut()
        ZoomTool.DropDownItems.AddRange({ZoomInTool, ZoomOutTool})
        ToolStrip.Items.Add(ZoomTool)
    End Sub
End Class

Public Class PageToolBar
    Inherits ToolBarBase
    Public ReadOnly [Single], Continuous, Facing, FacingContinuous As ToolStripButton
    Public ToolTipViewContinuous, ToolTipViewFacing, ToolTipViewFacingContinuous, ToolTipViewSinglePage As String
    Friend Sub New(c As C1PrintPreviewControl)
        ' Single and Continuous only set the zoom (whole page, page width) in this stub, unlike
        ' C1, where they choose a single-page or continuous page layout; the facing layouts are
        ' hidden and do nothing.
        [Single] = Btn("Page", Sub() c.PreviewPane.ZoomMode = ZoomModeEnum.PageLevel)
        Continuous = Btn("Width", Sub() c.PreviewPane.ZoomMode = ZoomModeEnum.FitWidth)
        Facing = Btn("Facing", , False) : FacingContinuous = Btn("Facing continuous", , False)
    End Sub
End Class

Public Class TextToolBar
    Inherits ToolBarBase
    Public ReadOnly Hand, SelectText, Find As ToolStripButton
    Public ToolTipFind, ToolTipToolHand, ToolTipToolTextSelect As String
    Friend Sub New(c As C1PrintPreviewControl)
        ' Hand, Select and Find do nothing and the whole bar is hidden, while C1 offers panning,
        ' text selection and text search here.
        Hand = Btn("Hand", , False) : SelectText = Btn("Select", , False) : Find = Btn("Find", , False) : Visible = False
    End Sub
End Class

Public Class PreviewToolBars
    Public ReadOnly File As FileToolBar, Navigation As NavigationToolBar, Zoom As ZoomToolBar, Page As PageToolBar, Text As TextToolBar
    Friend Sub New(c As C1PrintPreviewControl)
        File = New FileToolBar(c) : Navigation = New NavigationToolBar(c) : Zoom = New ZoomToolBar(c)
        Page = New PageToolBar(c) : Text = New TextToolBar(c)
    End Sub
    Friend Function All() As ToolBarBase()
        Return {File, Navigation, Zoom, Page, Text}
    End Function
End Class

''' <summary>The preview control: tool strips on top, status bar below, pages in the middle.</summary>
Public Class C1PrintPreviewControl
    Inherits ToolStripContainer
    Implements ISupportInitialize
    Public ReadOnly PreviewPane As New C1PreviewPane With {.Dock = DockStyle.Fill}
    Public ReadOnly PreviewNavigationPanel As New Panel With {.Dock = DockStyle.Left, .Width = 165, .Visible = False}
    ''' <summary>
    ''' The outline view and the text search panel are empty panels in this stub, unlike C1, which
    ''' lists the document outline and search results in them.
    ''' </summary>
    Public ReadOnly PreviewOutlineView As New Panel
    Public ReadOnly PreviewThumbnailView As New PreviewThumbnailView
    Public ReadOnly PreviewTextSearchPanel As New Panel With {.Dock = DockStyle.Right, .Width = 200, .Visible = False}
    Public ReadOnly PreviewStatusBar As New StatusStrip With {.Dock = DockStyle.None, .SizingGrip = False}
    Public ReadOnly PreviewStatusText As New ToolStripStatusLabel
    Public ReadOnly ToolBars As PreviewToolBars
    Public AvailablePreviewActions As C1PreviewActionFlags

    Public Sub New()
        ToolBars = New PreviewToolBars(Me)
        PreviewNavigationPanel.Controls.Add(PreviewThumbnailView) : PreviewNavigationPanel.Controls.Add(PreviewOutlineView)
        ContentPanel.Controls.Add(PreviewPane)
        ContentPanel.Controls.Add(PreviewTextSearchPanel) : ContentPanel.Controls.Add(PreviewNavigationPanel)
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .WrapContents = True}
        bar.Controls.AddRange(ToolBars.All.Select(Function(t) CType(t.ToolStrip, Control)).ToArray())
        ContentPanel.Controls.Add(bar)
        PreviewStatusBar.Items.Add(PreviewStatusText)
        BottomToolStripPanel.Join(PreviewStatusBar)
        AddHandler PreviewPane.PagesChanged, AddressOf ShowPageNo
    End Sub
    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    Public Property Document As C1PrintDocument
        Get
            Return PreviewPane.Document
        End Get
        Set(v As C1PrintDocument)
            PreviewPane.Document = v
        End Set
    End Property
    Public WriteOnly Property NavigationPanelVisible As Boolean
        Set(v As Boolean)
            PreviewNavigationPanel.Visible = v
        End Set
    End Property

    Private Sub ShowPageNo(sender As Object, e As EventArgs)
        Dim n = PreviewPane.Pages.Count, i = If(n = 0, 0, PreviewPane.CurrentPage + 1)
        ToolBars.Navigation.LblPage.Text = "Page " & i
        ToolBars.Navigation.LblOfPages.Text = "of " & n
        PreviewStatusText.Text = $"Page {i} of {n}"
    End Sub

    Friend Sub SaveAsPdf()
        If Document Is Nothing Then Return
        Using dlg As New SaveFileDialog With {.Filter = "PDF (*.pdf)|*.pdf", .DefaultExt = "pdf"}
            If dlg.ShowDialog(Me) = DialogResult.OK Then Document.Export(dlg.FileName)
        End Using
    End Sub
End Class
End Namespace
