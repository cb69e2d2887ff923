' Stands in for the DockPanelSuite theme packages (DockPanelSuite.ThemeVS2005 and its kin), which are not served.
' DockPanelSuite 3.x shows no docked content until DockPanel.Theme is set, and holds no public theme of its own.
' This is a plain theme drawn in the colours of a DockPanelSkin: pane captions with close and auto-hide buttons,
' document and tool-window tabs, the auto-hide strip, splitters, and the indicators and outline of a drag.
Imports System.Collections.Generic
Imports System.Drawing.Drawing2D

Public Class PlainTheme
    Inherits ThemeBase

    Public Sub New(ByVal dockSkin As DockPanelSkin)
        Skin = dockSkin
        Dim f As New Factories
        With Extender
            .DockPaneCaptionFactory = f
            .DockPaneStripFactory = f
            .AutoHideStripFactory = f
            .AutoHideWindowFactory = f
            .DockWindowFactory = f
            .DockPaneSplitterControlFactory = f
            .WindowSplitterControlFactory = f
            .DockIndicatorFactory = f
            .DockOutlineFactory = f
            .PaneIndicatorFactory = f
            .PanelIndicatorFactory = f
        End With
    End Sub

    Private Shared Sub Fill(ByVal g As Graphics, ByVal r As Rectangle, ByVal grad As DockPanelGradient)
        If r.Width <= 0 OrElse r.Height <= 0 Then Return
        Using b As New LinearGradientBrush(r, grad.StartColor, grad.EndColor, grad.LinearGradientMode)
            g.FillRectangle(b, r)
        End Using
    End Sub

    Private Shared Sub DrawText(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal r As Rectangle, ByVal color As Color, Optional ByVal vertical As Boolean = False)
        Dim state = g.Save()
        If vertical Then
            ' Turned a quarter clockwise, to read from top to bottom.
            g.TranslateTransform(r.Right, r.Top)
            g.RotateTransform(90)
            r = New Rectangle(0, 0, r.Height, r.Width)
        End If
        Using sf As New StringFormat With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
            Using b As New SolidBrush(color)
                g.DrawString(text, font, b, r, sf)
            End Using
        End Using
        g.Restore(state)
    End Sub

    ''' <summary>A cross for "close" or a pin (a box on a stem) for "auto hide", drawn in the text colour.</summary>
    Private Shared Sub DrawGlyph(ByVal g As Graphics, ByVal r As Rectangle, ByVal color As Color, ByVal isClose As Boolean)
        Dim c As New Rectangle(r.X + r.Width \ 2 - 4, r.Y + r.Height \ 2 - 4, 8, 8)
        Using p As New Pen(color, 1.6F)
            If isClose Then
                g.DrawLine(p, c.Left, c.Top, c.Right, c.Bottom)
                g.DrawLine(p, c.Left, c.Bottom, c.Right, c.Top)
            Else
                g.DrawRectangle(p, c.X + 2, c.Y, 4, 5)
                g.DrawLine(p, c.X, c.Y + 5, c.Right, c.Y + 5)
                g.DrawLine(p, c.X + 4, c.Y + 5, c.X + 4, c.Bottom)
            End If
        End Using
    End Sub

    Private Class Factories
        Implements DockPanelExtender.IDockPaneCaptionFactory, DockPanelExtender.IDockPaneStripFactory,
            DockPanelExtender.IAutoHideStripFactory, DockPanelExtender.IAutoHideWindowFactory,
            DockPanelExtender.IDockWindowFactory, DockPanelExtender.IDockPaneSplitterControlFactory,
            DockPanelExtender.IWindowSplitterControlFactory, DockPanelExtender.IDockIndicatorFactory,
            DockPanelExtender.IDockOutlineFactory, DockPanelExtender.IPaneIndicatorFactory,
            DockPanelExtender.IPanelIndicatorFactory

        Public Function CreateDockPaneCaption(ByVal pane As DockPane) As DockPaneCaptionBase Implements DockPanelExtender.IDockPaneCaptionFactory.CreateDockPaneCaption
            Return New Caption(pane)
        End Function
        Public Function CreateDockPaneStrip(ByVal pane As DockPane) As DockPaneStripBase Implements DockPanelExtender.IDockPaneStripFactory.CreateDockPaneStrip
            Return New TabStrip(pane)
        End Function
        Public Function CreateAutoHideStrip(ByVal panel As DockPanel) As AutoHideStripBase Implements DockPanelExtender.IAutoHideStripFactory.CreateAutoHideStrip
            Return New AutoHideStrip(panel)
        End Function
        Public Function CreateAutoHideWindow(ByVal panel As DockPanel) As DockPanel.AutoHideWindowControl Implements DockPanelExtender.IAutoHideWindowFactory.CreateAutoHideWindow
            Return New DockPanel.AutoHideWindowControl(panel)
        End Function
        Public Function CreateDockWindow(ByVal panel As DockPanel, ByVal state As DockState) As DockWindow Implements DockPanelExtender.IDockWindowFactory.CreateDockWindow
            Return New Window(panel, state)
        End Function
        ''' <summary>
        ''' Hands out the plain SplitterControlBase, with no theme-specific drawing of the splitter
        ''' between panes.
        ''' </summary>
        Public Function CreatePaneSplitter(ByVal pane As DockPane) As DockPane.SplitterControlBase Implements DockPanelExtender.IDockPaneSplitterControlFactory.CreateSplitterControl
            Return New DockPane.SplitterControlBase(pane)
        End Function
        Public Function CreateWindowSplitter(ByVal host As ISplitterHost) As SplitterBase Implements DockPanelExtender.IWindowSplitterControlFactory.CreateSplitterControl
            Return New WindowSplitter(host)
        End Function
        Public Function CreateDockIndicator(ByVal handler As DockPanel.DockDragHandler) As DockPanel.DockDragHandler.DockIndicator Implements DockPanelExtender.IDockIndicatorFactory.CreateDockIndicator
            Return New DockPanel.DockDragHandler.DockIndicator(handler)
        End Function
        Public Function CreateDockOutline() As DockOutlineBase Implements DockPanelExtender.IDockOutlineFactory.CreateDockOutline
            Return New Outline
        End Function
        Public Function CreatePaneIndicator(ByVal theme As ThemeBase) As DockPanel.IPaneIndicator Implements DockPanelExtender.IPaneIndicatorFactory.CreatePaneIndicator
            Return New PaneIndicator
        End Function
        Public Function CreatePanelIndicator(ByVal style As DockStyle, ByVal theme As ThemeBase) As DockPanel.IPanelIndicator Implements DockPanelExtender.IPanelIndicatorFactory.CreatePanelIndicator
            Return New PanelIndicator(style)
        End Function
    End Class

    ''' <summary>The title bar of a tool-window pane: caption text, then close and auto-hide buttons at the right.</summary>
    Private Class Caption
        Inherits DockPaneCaptionBase

        Public Sub New(ByVal pane As DockPane)
            MyBase.New(pane)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
            Font = pane.DockPanel.Theme.Skin.DockPaneStripSkin.TextFont
        End Sub

        Private ReadOnly Property CloseRect As Rectangle
            Get
                Return New Rectangle(Width - Height, 0, Height, Height)
            End Get
        End Property
        Private ReadOnly Property AutoHideRect As Rectangle
            Get
                Return New Rectangle(Width - 2 * Height, 0, Height, Height)
            End Get
        End Property

        Protected Overrides Function MeasureHeight() As Integer
            Return Font.Height + 6
        End Function

        Protected Overrides Sub OnRefreshChanges()
            Invalidate()
        End Sub

        ''' <summary>
        ''' No options button is drawn, and the auto-hide pin is shown even on a floating pane. The
        ''' packaged VS2005 caption hides that pin when the pane floats and adds an options button
        ''' when the content has a tab context menu.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim skin = DockPane.DockPanel.Theme.Skin.DockPaneStripSkin.ToolWindowGradient
            Dim grad = If(DockPane.IsActivated, skin.ActiveCaptionGradient, skin.InactiveCaptionGradient)
            Fill(e.Graphics, ClientRectangle, grad)
            DrawText(e.Graphics, DockPane.CaptionText, Font, New Rectangle(4, 0, AutoHideRect.X - 4, Height), grad.TextColor)
            If DockPane.ActiveContent IsNot Nothing AndAlso DockPane.ActiveContent.DockHandler.CloseButtonVisible Then DrawGlyph(e.Graphics, CloseRect, grad.TextColor, True)
            DrawGlyph(e.Graphics, AutoHideRect, grad.TextColor, False)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If Not CloseRect.Contains(e.Location) AndAlso Not AutoHideRect.Contains(e.Location) Then MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso CloseRect.Contains(e.Location) AndAlso DockPane.ActiveContent IsNot Nothing AndAlso DockPane.ActiveContent.DockHandler.CloseButtonVisible Then
                DockPane.CloseActiveContent()
            ElseIf e.Button = MouseButtons.Left AndAlso AutoHideRect.Contains(e.Location) Then
                DockPane.DockState = DockHelper.ToggleAutoHideState(DockPane.DockState)
            Else
                MyBase.OnMouseUp(e)
            End If
        End Sub
    End Class

    ''' <summary>The tabs of a pane: above documents, below tool windows; the active document tab has a close cross.</summary>
    Private Class TabStrip
        Inherits DockPaneStripBase

        Public Sub New(ByVal pane As DockPane)
            MyBase.New(pane)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
            Font = pane.DockPanel.Theme.Skin.DockPaneStripSkin.TextFont
        End Sub

        Private ReadOnly Property IsDocument As Boolean
            Get
                Return Appearance = DockPane.AppearanceStyle.Document
            End Get
        End Property

        ''' <summary>Lays the tabs out left to right at their text width, shrunk alike when they do not fit.</summary>
        Private Sub LayoutTabs()
            Dim widths As New List(Of Integer)
            For Each t As Tab In Tabs
                widths.Add(TextRenderer.MeasureText(t.Content.DockHandler.TabText, Font).Width + If(IsDocument, Height + 8, 12))
            Next
            Dim total = 0
            For Each w In widths : total += w : Next
            Dim scale = If(total > Width - 4 AndAlso total > 0, (Width - 4) / total, 1.0)
            Dim x = 2
            For i = 0 To Tabs.Count - 1
                Dim w = CInt(widths(i) * scale)
                Tabs(i).Rectangle = New Rectangle(x, If(IsDocument, 2, 0), w, Height - 2)
                x += w
            Next
        End Sub

        Private Function CloseRectOf(ByVal r As Rectangle) As Rectangle
            Return New Rectangle(r.Right - r.Height, r.Y, r.Height, r.Height)
        End Function

        Protected Overrides Function MeasureHeight() As Integer
            Return Font.Height + If(IsDocument, 10, 6)
        End Function

        ''' <summary>
        ''' Only repaints; no tab scrolling and no window-list button, unlike the VS2005 document
        ''' strip. LayoutTabs shrinks every tab until all fit. For example, tabs totalling 300 px in
        ''' a 154 px strip are scaled by 150/300.
        ''' </summary>
        Protected Overrides Sub EnsureTabVisible(ByVal content As IDockContent)
            Invalidate()
        End Sub

        Protected Overrides Function HitTest(ByVal point As Point) As Integer
            LayoutTabs()
            For i = 0 To Tabs.Count - 1
                If Tabs(i).Rectangle.Value.Contains(point) Then Return i
            Next
            Return -1
        End Function

        Protected Overrides Function GetTabBounds(ByVal t As Tab) As Rectangle
            LayoutTabs()
            Return t.Rectangle.Value
        End Function

        Public Overrides Function GetOutline(ByVal index As Integer) As GraphicsPath
            LayoutTabs()
            Dim path As New GraphicsPath
            path.AddRectangle(RectangleToScreen(Tabs(index).Rectangle.Value))
            path.AddRectangle(DockPane.RectangleToScreen(DockPane.ClientRectangle))
            Return path
        End Function

        Protected Overrides Sub OnRefreshChanges()
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim skin As DockPaneStripGradient = If(IsDocument, DockPane.DockPanel.Theme.Skin.DockPaneStripSkin.DocumentGradient, DockPane.DockPanel.Theme.Skin.DockPaneStripSkin.ToolWindowGradient)
            Fill(e.Graphics, ClientRectangle, skin.DockStripGradient)
            LayoutTabs()
            For Each t As Tab In Tabs
                Dim r = t.Rectangle.Value
                Dim active = t.Content Is DockPane.ActiveContent
                Dim grad = If(active, skin.ActiveTabGradient, skin.InactiveTabGradient)
                Fill(e.Graphics, r, grad)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
                Dim textRect = New Rectangle(r.X + 4, r.Y, r.Width - If(IsDocument, r.Height + 4, 8), r.Height)
                DrawText(e.Graphics, t.Content.DockHandler.TabText, Font, textRect, grad.TextColor)
                If IsDocument AndAlso active AndAlso t.Content.DockHandler.CloseButtonVisible Then DrawGlyph(e.Graphics, CloseRectOf(r), grad.TextColor, True)
            Next
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            Dim i = HitTest(e.Location)
            If IsDocument AndAlso e.Button = MouseButtons.Left AndAlso i >= 0 AndAlso CloseRectOf(Tabs(i).Rectangle.Value).Contains(e.Location) _
                AndAlso Tabs(i).Content Is DockPane.ActiveContent AndAlso Tabs(i).Content.DockHandler.CloseButtonVisible Then
                TryCloseTab(i)
            Else
                MyBase.OnMouseUp(e)
            End If
        End Sub
    End Class

    ''' <summary>The strips along the panel's edges that hold the tabs of auto-hidden panes.</summary>
    Private Class AutoHideStrip
        Inherits AutoHideStripBase

        Private Shared ReadOnly States As DockState() = {DockState.DockLeftAutoHide, DockState.DockRightAutoHide, DockState.DockTopAutoHide, DockState.DockBottomAutoHide}

        Public Sub New(ByVal panel As DockPanel)
            MyBase.New(panel)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
            Font = panel.Theme.Skin.AutoHideStripSkin.TextFont
        End Sub

        ''' <summary>Every tab with its bounds: along each strip in turn, a gap between panes.</summary>
        Private Function TabRects() As List(Of KeyValuePair(Of Tab, Rectangle))
            Dim result As New List(Of KeyValuePair(Of Tab, Rectangle))
            For Each state In States
                Dim strip = GetTabStripRectangle(state)
                Dim vertical = state = DockState.DockLeftAutoHide OrElse state = DockState.DockRightAutoHide
                Dim pos = If(vertical, strip.Y, strip.X) + 2
                For Each p As Pane In GetPanes(state)
                    For Each t As Tab In p.AutoHideTabs
                        Dim len = TextRenderer.MeasureText(t.Content.DockHandler.TabText, Font).Width + 12
                        result.Add(New KeyValuePair(Of Tab, Rectangle)(t, If(vertical, New Rectangle(strip.X, pos, strip.Width, len), New Rectangle(pos, strip.Y, len, strip.Height))))
                        pos += len
                    Next
                    pos += 8
                Next
            Next
            Return result
        End Function

        Protected Overrides Function MeasureHeight() As Integer
            Return Font.Height + 6
        End Function

        ''' <summary>
        ''' This control spans the whole panel and relies on its Region to show only the edge strips; Mono does not
        ''' clip child controls to their Region, so it is kept behind the docked windows, which leave the strips free.
        ''' </summary>
        Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
            MyBase.OnParentChanged(e)
            If Parent Is Nothing Then Return
            AddHandler Parent.ControlAdded, Sub() SendToBack()
            SendToBack()
        End Sub

        Protected Overrides Function GetTabBounds(ByVal t As Tab) As Rectangle
            For Each kv In TabRects()
                If kv.Key Is t Then Return kv.Value
            Next
            Return Rectangle.Empty
        End Function

        Protected Overrides Function HitTest(ByVal point As Point) As IDockContent
            For Each kv In TabRects()
                If kv.Value.Contains(point) Then Return kv.Key.Content
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnRefreshChanges()
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim skin = DockPanel.Theme.Skin.AutoHideStripSkin
            For Each state In States
                Fill(e.Graphics, GetTabStripRectangle(state), skin.DockStripGradient)
            Next
            For Each kv In TabRects()
                Fill(e.Graphics, kv.Value, skin.TabGradient)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, kv.Value.X, kv.Value.Y, kv.Value.Width - 1, kv.Value.Height - 1)
                DrawText(e.Graphics, kv.Key.Content.DockHandler.TabText, Font, Rectangle.Inflate(kv.Value, -3, -1), skin.TabGradient.TextColor, kv.Value.Height > kv.Value.Width)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Adds nothing to DockWindow, so docked windows keep the base class's layout and painting.
    ''' </summary>
    Private Class Window
        Inherits DockWindow
        Public Sub New(ByVal panel As DockPanel, ByVal state As DockState)
            MyBase.New(panel, state)
        End Sub
    End Class

    ''' <summary>The splitter between a docked window and the document area; dragging it resizes the window.</summary>
    Private Class WindowSplitter
        Inherits SplitterBase
        Private ReadOnly host As ISplitterHost
        Public Sub New(ByVal splitterHost As ISplitterHost)
            host = splitterHost
        End Sub
        Protected Overrides ReadOnly Property SplitterSize As Integer
            Get
                Return host.DockPanel.Theme.Measures.SplitterSize
            End Get
        End Property
        Protected Overrides Sub StartDrag()
            host.DockPanel.BeginDrag(host, Parent.RectangleToScreen(Bounds))
        End Sub
    End Class

    ''' <summary>Shows, while a pane is dragged, the area it would take if dropped now.</summary>
    Private Class Outline
        Inherits DockOutlineBase
        Private ReadOnly frm As New DragForm With {.BackColor = SystemColors.Highlight, .Opacity = 0.5}

        Protected Overrides Sub OnShow()
            Dim r As Rectangle
            If TypeOf DockTo Is DockPane OrElse TypeOf DockTo Is DockPanel Then
                Dim c = DockTo
                r = c.RectangleToScreen(If(TypeOf c Is DockPanel, CType(c, DockPanel).DockArea, c.ClientRectangle))
                Dim part = If(TypeOf c Is DockPane, 2, 3)
                Select Case Dock
                    Case DockStyle.Left : r.Width \= part
                    Case DockStyle.Right : r.X = r.Right - r.Width \ part : r.Width \= part
                    Case DockStyle.Top : r.Height \= part
                    Case DockStyle.Bottom : r.Y = r.Bottom - r.Height \ part : r.Height \= part
                End Select
            Else
                r = FloatWindowBounds
            End If
            frm.Bounds = r
            If Not frm.Visible Then frm.Show(False)
        End Sub

        Protected Overrides Sub OnClose()
            frm.Hide()
        End Sub
    End Class

    ''' <summary>A square at an edge of the panel; its bar shows the side it docks to, filled while hovered.</summary>
    Private Class PanelIndicator
        Inherits Control
        Implements DockPanel.IPanelIndicator
        Private ReadOnly side As DockStyle
        Private statusValue As DockStyle = DockStyle.None

        Public Sub New(ByVal dockSide As DockStyle)
            side = dockSide
            Size = New Size(32, 32)
        End Sub

        Public Property Status As DockStyle Implements DockPanel.IHitTest.Status
            Get
                Return statusValue
            End Get
            Set(ByVal value As DockStyle)
                statusValue = value
                Invalidate()
            End Set
        End Property

        Public Function HitTestAt(ByVal pt As Point) As DockStyle Implements DockPanel.IHitTest.HitTest
            Return If(Visible AndAlso ClientRectangle.Contains(PointToClient(pt)), side, DockStyle.None)
        End Function

        Private ReadOnly Property IBounds As Rectangle Implements DockPanel.IPanelIndicator.Bounds
            Get
                Return Bounds
            End Get
        End Property
        Private ReadOnly Property IHeight As Integer Implements DockPanel.IPanelIndicator.Height
            Get
                Return Height
            End Get
        End Property
        Private ReadOnly Property IWidth As Integer Implements DockPanel.IPanelIndicator.Width
            Get
                Return Width
            End Get
        End Property
        Private Property ILocation As Point Implements DockPanel.IPanelIndicator.Location
            Get
                Return Location
            End Get
            Set(ByVal value As Point)
                Location = value
            End Set
        End Property
        Private Property IVisible As Boolean Implements DockPanel.IPanelIndicator.Visible
            Get
                Return Visible
            End Get
            Set(ByVal value As Boolean)
                Visible = value
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            PaintTarget(e.Graphics, ClientRectangle, side, statusValue = side)
        End Sub
    End Class

    ''' <summary>Draws one drop target: a framed square with a bar on its docking side (the whole square for Fill).</summary>
    Private Shared Sub PaintTarget(ByVal g As Graphics, ByVal r As Rectangle, ByVal side As DockStyle, ByVal hot As Boolean)
        g.FillRectangle(If(hot, SystemBrushes.Highlight, SystemBrushes.Window), r)
        g.DrawRectangle(SystemPens.ControlDarkDark, r.X, r.Y, r.Width - 1, r.Height - 1)
        Dim inner = Rectangle.Inflate(r, -5, -5)
        Select Case side
            Case DockStyle.Left : inner.Width \= 3
            Case DockStyle.Right : inner.X = inner.Right - inner.Width \ 3 : inner.Width \= 3
            Case DockStyle.Top : inner.Height \= 3
            Case DockStyle.Bottom : inner.Y = inner.Bottom - inner.Height \ 3 : inner.Height \= 3
        End Select
        g.FillRectangle(If(hot, SystemBrushes.HighlightText, SystemBrushes.ActiveCaption), inner)
    End Sub

    ''' <summary>The cross of five drop targets shown over the pane under the mouse.</summary>
    Private Class PaneIndicator
        Inherits Control
        Implements DockPanel.IPaneIndicator
        Private Const S As Integer = 28
        Private Shared ReadOnly Targets As New Dictionary(Of DockStyle, Rectangle) From {
            {DockStyle.Top, New Rectangle(S, 0, S, S)}, {DockStyle.Left, New Rectangle(0, S, S, S)},
            {DockStyle.Fill, New Rectangle(S, S, S, S)}, {DockStyle.Right, New Rectangle(2 * S, S, S, S)},
            {DockStyle.Bottom, New Rectangle(S, 2 * S, S, S)}}
        Private statusValue As DockStyle = DockStyle.None

        Public Sub New()
            Size = New Size(3 * S, 3 * S)
            Region = New Region(ShapePath)
        End Sub

        Private ReadOnly Property ShapePath As GraphicsPath Implements DockPanel.IPaneIndicator.DisplayingGraphicsPath
            Get
                Dim path As New GraphicsPath
                For Each r In Targets.Values
                    path.AddRectangle(r)
                Next
                Return path
            End Get
        End Property

        Public Property Status As DockStyle Implements DockPanel.IHitTest.Status
            Get
                Return statusValue
            End Get
            Set(ByVal value As DockStyle)
                statusValue = value
                Invalidate()
            End Set
        End Property

        Public Function HitTestAt(ByVal pt As Point) As DockStyle Implements DockPanel.IHitTest.HitTest
            If Not Visible Then Return DockStyle.None
            Dim p = PointToClient(pt)
            For Each kv In Targets
                If kv.Value.Contains(p) Then Return kv.Key
            Next
            Return DockStyle.None
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            For Each kv In Targets
                PaintTarget(e.Graphics, kv.Value, kv.Key, statusValue = kv.Key)
            Next
        End Sub

        Private ReadOnly Property IBottom As Integer Implements DockPanel.IPaneIndicator.Bottom
            Get
                Return Bottom
            End Get
        End Property
        Private ReadOnly Property IClientRectangle As Rectangle Implements DockPanel.IPaneIndicator.ClientRectangle
            Get
                Return ClientRectangle
            End Get
        End Property
        Private ReadOnly Property IHeight As Integer Implements DockPanel.IPaneIndicator.Height
            Get
                Return Height
            End Get
        End Property
        Private ReadOnly Property ILeft As Integer Implements DockPanel.IPaneIndicator.Left
            Get
                Return Left
            End Get
        End Property
        Private Property ILocation As Point Implements DockPanel.IPaneIndicator.Location
            Get
                Return Location
            End Get
            Set(ByVal value As Point)
                Location = value
            End Set
        End Property
        Private ReadOnly Property IRight As Integer Implements DockPanel.IPaneIndicator.Right
            Get
                Return Right
            End Get
        End Property
        Private ReadOnly Property ITop As Integer Implements DockPanel.IPaneIndicator.Top
            Get
                Return Top
            End Get
        End Property
        Private Property IVisible As Boolean Implements DockPanel.IPaneIndicator.Visible
            Get
                Return Visible
            End Get
            Set(ByVal value As Boolean)
                Visible = value
            End Set
        End Property
        Private ReadOnly Property IWidth As Integer Implements DockPanel.IPaneIndicator.Width
            Get
                Return Width
            End Get
        End Property
    End Class
End Class
