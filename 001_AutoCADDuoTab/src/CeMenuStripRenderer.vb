' A ToolStripRenderer that paints menus, drop-downs, separators and buttons from image sets and
' colors kept in shared members of Com, so changing those members restyles every strip using this
' renderer. Most overrides draw their own layer first and then call the base method, so the base
' drawing and the matching Render* events still run on top. The overflow button is the exception:
' it calls the base first and draws over it. Items of type ToolstripButtonWithCloseButton get
' extra layers (close image, a gradient glow, and a file icon from the RenderItemImage handler).
' On menu items, the Tag strings "T", "R" and "RS" pick special styles.
Imports System.Windows.Forms

Public Class CeMenuStripRenderer
    Inherits ToolStripRenderer

    ''' <summary>
    ''' Set once by the constructor. When True, a drop-down paints only a 27-pixel strip at its left
    ''' edge; when False, it fills its whole client area with Com.BBclr.
    ''' </summary>
    Private Hasleft As Boolean
    ''' <summary>
    ''' Draws the Com.LL/ML/RL set when the item is pressed and the LL2/ML2/RL2 set when it is only
    ''' selected. The first image keeps its own width, the last ends one pixel short of the item's
    ''' right edge, and the middle fills the gap. Example: item width 80, LL and RL 3 wide: middle
    ''' at x=3 with width 80-3-3-1=73, right image at x=76.
    ''' </summary>
    Protected Overrides Sub OnRenderDropDownButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        If e.Item.Pressed Then
            e.Graphics.DrawImage(Com.LL, e.ToolStrip.ClientRectangle.X, e.ToolStrip.ClientRectangle.Y, Com.LL.Width, e.Item.Bounds.Height)
            e.Graphics.DrawImage(Com.ML, e.ToolStrip.ClientRectangle.X + Com.LL.Width, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - Com.LL.Width - Com.RL.Width - 1, e.Item.Bounds.Height)
            e.Graphics.DrawImage(Com.RL, e.ToolStrip.ClientRectangle.X + e.Item.Bounds.Width - 1 - Com.RL.Width, e.ToolStrip.ClientRectangle.Y, Com.RL.Width, e.Item.Bounds.Height)
        ElseIf e.Item.Selected Then
            e.Graphics.DrawImage(Com.LL2, e.ToolStrip.ClientRectangle.X, e.ToolStrip.ClientRectangle.Y, Com.LL2.Width, e.Item.Bounds.Height)
            e.Graphics.DrawImage(Com.ML2, e.ToolStrip.ClientRectangle.X + Com.LL2.Width, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - Com.LL2.Width - Com.RL2.Width - 1, e.Item.Bounds.Height)
            e.Graphics.DrawImage(Com.RL2, e.ToolStrip.ClientRectangle.X + e.Item.Bounds.Width - 1 - Com.RL2.Width, e.ToolStrip.ClientRectangle.Y, Com.RL2.Width, e.Item.Bounds.Height)
        End If
        MyBase.OnRenderDropDownButtonBackground(e)
    End Sub
    ''' <summary>
    ''' Drop-down separators start at X+28, one pixel past the 27-pixel left strip painted in
    ''' OnRenderToolStripBackground, so the line does not cross that strip.
    ''' </summary>
    Protected Overrides Sub OnRenderSeparator(ByVal e As System.Windows.Forms.ToolStripSeparatorRenderEventArgs)
        Dim m As ToolStrip = e.ToolStrip
        If m.IsDropDown Then
            e.Graphics.DrawLine(New Pen(Com.RecPen(0), 1), m.ClientRectangle.X + 28, m.ClientRectangle.Y + 2, m.ClientRectangle.Width - 4, m.ClientRectangle.Y + 2)
        Else
            ' A separator on a horizontal strip is drawn as a vertical line two pixels in. Any
            ' other layout gets a horizontal line like the drop-down case, but starting at the
            ' left edge.
            If m.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow Then
                e.Graphics.DrawLine(New Pen(Com.RecPen(0), 1), m.ClientRectangle.X + 2, m.ClientRectangle.Y, m.ClientRectangle.X + 2, m.ClientRectangle.Height)
            Else
                e.Graphics.DrawLine(New Pen(Com.RecPen(0), 1), m.ClientRectangle.X, m.ClientRectangle.Y + 2, m.ClientRectangle.Width - 4, m.ClientRectangle.Y + 2)
            End If
        End If

        MyBase.OnRenderSeparator(e)
    End Sub
    ''' <summary>
    ''' Only drop-downs are painted here; for top-level strips, nothing is drawn before the base
    ''' call.
    ''' </summary>
    Protected Overrides Sub OnRenderToolStripBackground(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
        Dim m As ToolStrip = e.ToolStrip
        If m.IsDropDown = True Then
            ' This assigns the drop-down's BackColor on every background paint, so a color set
            ' elsewhere is overwritten the next time it renders.
            m.BackColor = Com.RecPen(2)
            If Hasleft Then
                e.Graphics.FillRectangle(New SolidBrush(Com.RecPen(1)), m.ClientRectangle.X, m.ClientRectangle.Y, 27, m.ClientRectangle.Height - 1)
            Else
                e.Graphics.FillRectangle(New SolidBrush(Com.BBclr), m.ClientRectangle.X, m.ClientRectangle.Y, m.ClientRectangle.Width, m.ClientRectangle.Height)
            End If
            ' The border is drawn last so it sits on top of either fill. The -1 keeps the right
            ' and bottom edges inside the client rectangle.
            e.Graphics.DrawRectangle(New Pen(Com.RecPen(0), 1), m.ClientRectangle.X, m.ClientRectangle.Y, m.ClientRectangle.Width - 1, m.ClientRectangle.Height - 1)
        End If

        MyBase.OnRenderToolStripBackground(e)
    End Sub
    ''' <summary>
    ''' The Tag decides the style. "T" items get a flat fill, "R"/"RS" items get an outlined box,
    ''' and all other items get the same three-image highlight that buttons use.
    ''' </summary>
    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        Dim o As ToolStripItem = e.Item
        If o.Tag = "T" Then
            ' Fill colors fall back in order: Com.TitlePen if it is not fully transparent, then
            ' Com.RecPen(1), then a fixed light blue when both have alpha 0.
            If Com.TitlePen.A = 0 Then
                If Com.RecPen(1).A = 0 Then
                    e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(222, 232, 245)), e.ToolStrip.ClientRectangle.X + 2, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - 4, e.Item.Bounds.Height)
                Else
                    e.Graphics.FillRectangle(New SolidBrush(Com.RecPen(1)), e.ToolStrip.ClientRectangle.X + 2, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - 4, e.Item.Bounds.Height)
                End If
            Else
                e.Graphics.FillRectangle(New SolidBrush(Com.TitlePen), e.ToolStrip.ClientRectangle.X + 2, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - 4, e.Item.Bounds.Height)
            End If

        ElseIf o.Tag = "R" Or o.Tag = "RS" Then
            Dim c As Color
            If o.Pressed Or o.Selected Then
                c = Color.FromArgb(120, 120, 120)
            Else
                c = Color.FromArgb(196, 196, 196)
            End If
            ' The outline starts at X+31, past the drop-down's image margin, and its width is the
            ' item width minus 34, ending 3 pixels before the item's right edge. It darkens from
            ' (196,196,196) to (120,120,120) while the item is pressed or selected.
            e.Graphics.DrawRectangle(New Pen(c), e.ToolStrip.ClientRectangle.X + 31, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - 34, e.Item.Bounds.Height - 2)
            ' When the text is empty, a fixed gray placeholder string is drawn at (34,2) and no
            ' clear image is shown. Otherwise a 9x9 image is drawn 15 pixels from the right edge:
            ' one resource for "RS" items, another for "R" items.
            If o.Text = "" Then
                e.Graphics.DrawString("没有备注名", o.Font, New SolidBrush(Color.Gray), 34, 2)
            ElseIf o.Tag = "RS" Then
                e.Graphics.DrawImage(My.Resources.clearremark2, e.ToolStrip.ClientRectangle.Right - 15, 6, 9, 9)
            Else
                e.Graphics.DrawImage(My.Resources.clearremark, e.ToolStrip.ClientRectangle.Right - 15, 6, 9, 9)
            End If

        Else
            If o.Pressed Then
                ' The item is inset by 2 pixels on each side, so the middle image is 4 pixels
                ' narrower than in the button case.
                e.Graphics.DrawImage(Com.LL, e.ToolStrip.ClientRectangle.X + 2, e.ToolStrip.ClientRectangle.Y, Com.LL.Width, e.Item.Bounds.Height)
                e.Graphics.DrawImage(Com.ML, e.ToolStrip.ClientRectangle.X + 2 + Com.LL.Width, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - 4 - Com.LL.Width - Com.RL.Width, e.Item.Bounds.Height)
                e.Graphics.DrawImage(Com.RL, e.ToolStrip.ClientRectangle.X + e.Item.Bounds.Width - 2 - Com.RL.Width, e.ToolStrip.ClientRectangle.Y, Com.RL.Width, e.Item.Bounds.Height)
                ' On press, a translucent gray (alpha 100) is laid over the full width and height
                ' of the owning ToolStrip, not just the item's bounds.
                e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(100, 196, 196, 196)), e.ToolStrip.ClientRectangle.X + 2, e.ToolStrip.ClientRectangle.Y, e.ToolStrip.Width - 4, e.ToolStrip.Height)
            ElseIf e.Item.Selected Then
                e.Graphics.DrawImage(Com.LL, e.ToolStrip.ClientRectangle.X + 2, e.ToolStrip.ClientRectangle.Y, Com.LL.Width, e.Item.Bounds.Height)
                e.Graphics.DrawImage(Com.ML, e.ToolStrip.ClientRectangle.X + 2 + Com.LL.Width, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - 4 - Com.LL.Width - Com.RL.Width, e.Item.Bounds.Height)
                e.Graphics.DrawImage(Com.RL, e.ToolStrip.ClientRectangle.X + e.Item.Bounds.Width - 2 - Com.RL.Width, e.ToolStrip.ClientRectangle.Y, Com.RL.Width, e.Item.Bounds.Height)
            End If
        End If
        MyBase.OnRenderMenuItemBackground(e)
    End Sub
    ''' <summary>
    ''' Only e.TextColor is changed here; the base call that follows draws the text in that color,
    ''' so the assignments must come before it.
    ''' </summary>
    Protected Overrides Sub OnRenderItemText(ByVal e As System.Windows.Forms.ToolStripItemTextRenderEventArgs)
        Dim b As ToolStripItem = e.Item
        ' Close-button items keep whatever TextColor the event args already carry.
        If TypeOf b Is ToolstripButtonWithCloseButton Then
        ElseIf b.Tag = "R" Or b.Tag = "RS" Then
            e.TextColor = Color.FromKnownColor(KnownColor.GrayText)
        ElseIf b.Tag = "T" Then
            e.TextColor = Com.Rm_Color(0)
        Else
            If b.Selected OrElse b.Pressed Then
                e.TextColor = Com.Rm_Color(1)
            Else
                e.TextColor = Com.Rm_Color(0)
            End If
        End If
        MyBase.OnRenderItemText(e)
    End Sub
    ''' <summary>
    ''' This method is built in layers. Pressed or selected highlight comes first, then the checked
    ''' highlight on top of it, then close-button extras. A checked button that is also pressed gets
    ''' its images drawn twice.
    ''' </summary>
    Protected Overrides Sub OnRenderButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        Dim b As ToolStripButton = e.Item
        If b.Pressed Then
            ' For close-button items, ActiveDoc picks between the two image sets. Other buttons
            ' always use the LL/ML/RL set when pressed.
            If TypeOf b Is ToolstripButtonWithCloseButton Then
                Dim bc As ToolstripButtonWithCloseButton = b
                If bc.ActiveDoc Then
                    e.Graphics.DrawImage(Com.LL, e.ToolStrip.ClientRectangle.X + 1, e.ToolStrip.ClientRectangle.Y, Com.LL.Width, e.Item.Bounds.Height)
                    e.Graphics.DrawImage(Com.ML, e.ToolStrip.ClientRectangle.X + 1 + Com.LL.Width, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - 2 - Com.LL.Width - Com.RL.Width, e.Item.Bounds.Height)
                    e.Graphics.DrawImage(Com.RL, e.ToolStrip.ClientRectangle.X + e.Item.Bounds.Width - 1 - Com.RL.Width, e.ToolStrip.ClientRectangle.Y, Com.RL.Width, e.Item.Bounds.Height)
                Else
                    e.Graphics.DrawImage(Com.LL2, e.ToolStrip.ClientRectangle.X + 1, e.ToolStrip.ClientRectangle.Y, Com.LL2.Width, e.Item.Bounds.Height)
                    e.Graphics.DrawImage(Com.ML2, e.ToolStrip.ClientRectangle.X + 1 + Com.LL2.Width, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - 2 - Com.LL2.Width - Com.RL2.Width, e.Item.Bounds.Height)
                    e.Graphics.DrawImage(Com.RL2, e.ToolStrip.ClientRectangle.X + e.Item.Bounds.Width - 1 - Com.RL2.Width, e.ToolStrip.ClientRectangle.Y, Com.RL2.Width, e.Item.Bounds.Height)
                End If
            Else
                e.Graphics.DrawImage(Com.LL, e.ToolStrip.ClientRectangle.X + 1, e.ToolStrip.ClientRectangle.Y, Com.LL.Width, e.Item.Bounds.Height)
                e.Graphics.DrawImage(Com.ML, e.ToolStrip.ClientRectangle.X + 1 + Com.LL.Width, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - 2 - Com.LL.Width - Com.RL.Width, e.Item.Bounds.Height)
                e.Graphics.DrawImage(Com.RL, e.ToolStrip.ClientRectangle.X + e.Item.Bounds.Width - 1 - Com.RL.Width, e.ToolStrip.ClientRectangle.Y, Com.RL.Width, e.Item.Bounds.Height)
            End If
        ElseIf b.Selected Then
            e.Graphics.DrawImage(Com.LL2, e.ToolStrip.ClientRectangle.X + 1, e.ToolStrip.ClientRectangle.Y, Com.LL2.Width, e.Item.Bounds.Height)
            e.Graphics.DrawImage(Com.ML2, e.ToolStrip.ClientRectangle.X + 1 + Com.LL2.Width, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - 2 - Com.LL2.Width - Com.RL2.Width, e.Item.Bounds.Height)
            e.Graphics.DrawImage(Com.RL2, e.ToolStrip.ClientRectangle.X + e.Item.Bounds.Width - 1 - Com.RL2.Width, e.ToolStrip.ClientRectangle.Y, Com.RL2.Width, e.Item.Bounds.Height)
        End If
        If b.Checked Then
            If TypeOf b Is ToolstripButtonWithCloseButton Then
                Dim bc As ToolstripButtonWithCloseButton = b
                If bc.ActiveDoc Then
                    e.Graphics.DrawImage(Com.LL, e.ToolStrip.ClientRectangle.X + 1, e.ToolStrip.ClientRectangle.Y, Com.LL.Width, e.Item.Bounds.Height)
                    e.Graphics.DrawImage(Com.ML, e.ToolStrip.ClientRectangle.X + 1 + Com.LL.Width, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - 2 - Com.LL.Width - Com.RL.Width, e.Item.Bounds.Height)
                    e.Graphics.DrawImage(Com.RL, e.ToolStrip.ClientRectangle.X + e.Item.Bounds.Width - 1 - Com.RL.Width, e.ToolStrip.ClientRectangle.Y, Com.RL.Width, e.Item.Bounds.Height)
                Else
                    e.Graphics.DrawImage(Com.LL2, e.ToolStrip.ClientRectangle.X + 1, e.ToolStrip.ClientRectangle.Y, Com.LL2.Width, e.Item.Bounds.Height)
                    e.Graphics.DrawImage(Com.ML2, e.ToolStrip.ClientRectangle.X + 1 + Com.LL2.Width, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - 2 - Com.LL2.Width - Com.RL2.Width, e.Item.Bounds.Height)
                    e.Graphics.DrawImage(Com.RL2, e.ToolStrip.ClientRectangle.X + e.Item.Bounds.Width - 1 - Com.RL2.Width, e.ToolStrip.ClientRectangle.Y, Com.RL2.Width, e.Item.Bounds.Height)
                End If
                ' Choosed adds a near-black outline (alpha 200) on top of the checked highlight.
                ' It is drawn only for checked close-button items.
                If bc.Choosed Then
                    e.Graphics.DrawRectangle(New Pen(Color.FromArgb(200, 0, 0, 0)), e.ToolStrip.ClientRectangle.X, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - 2, e.Item.Bounds.Height - 1)
                End If
            Else
                e.Graphics.DrawImage(Com.LL, e.ToolStrip.ClientRectangle.X + 1, e.ToolStrip.ClientRectangle.Y, Com.LL.Width, e.Item.Bounds.Height)
                e.Graphics.DrawImage(Com.ML, e.ToolStrip.ClientRectangle.X + 1 + Com.LL.Width, e.ToolStrip.ClientRectangle.Y, e.Item.Bounds.Width - 2 - Com.LL.Width - Com.RL.Width, e.Item.Bounds.Height)
                e.Graphics.DrawImage(Com.RL, e.ToolStrip.ClientRectangle.X + e.Item.Bounds.Width - 1 - Com.RL.Width, e.ToolStrip.ClientRectangle.Y, Com.RL.Width, e.Item.Bounds.Height)
            End If

        End If
        ' These extras are drawn whatever the pressed, selected or checked state, so they appear
        ' on every close-button item.
        If TypeOf b Is ToolstripButtonWithCloseButton Then
            Dim bc As ToolstripButtonWithCloseButton = b
            ' The close image is a 14x14 square aligned to the item's right edge, at X + width -
            ' 14. It is skipped when the global ShowCloseButton setting is off or the item's
            ' CloseLock is set.
            If Com.TP.ShowCloseButton Then
                If Not bc.CloseLock Then
                    '绘制关闭按钮
                    e.Graphics.DrawImage(Com.CloseB(0), e.ToolStrip.ClientRectangle.X + e.Item.Bounds.Width - 14, e.ToolStrip.ClientRectangle.Y, 14, 14)
                End If
            End If
            If bc.Chained Then
                ' The gradient ellipse starts 10 pixels down and is Height-2 tall, so it reaches 8
                ' pixels past the item's bottom. Filling r3, which ends at the item's bottom,
                ' shows only the ellipse's upper part, fading from the center color to transparent
                ' at its edge.
                Dim r3 As Rectangle = New Rectangle(e.ToolStrip.ClientRectangle.X + 4, e.ToolStrip.ClientRectangle.Y + 10, e.Item.Bounds.Width - 8, e.Item.Bounds.Height - 10)
                Dim pa As New Drawing2D.GraphicsPath()
                pa.AddEllipse(New Rectangle(e.ToolStrip.ClientRectangle.X + 4, e.ToolStrip.ClientRectangle.Y + 10, e.Item.Bounds.Width - 8, e.Item.Bounds.Height - 2))
                Dim pth As New Drawing2D.PathGradientBrush(pa)
                pth.SurroundColors = New Color() {Color.Transparent}
                If bc.Checked AndAlso bc.ActiveDoc Then
                    ' A checked, active item uses the RGB inverse of Com.RecPen(3) so the glow
                    ' contrasts with the active highlight. Example: (40,60,200) becomes
                    ' (215,195,55), both at alpha 220.
                    pth.CenterColor = Color.FromArgb(220, Color.FromArgb(255 - Com.RecPen(3).R, 255 - Com.RecPen(3).G, 255 - Com.RecPen(3).B))
                Else
                    pth.CenterColor = Color.FromArgb(220, Com.RecPen(3).R, Com.RecPen(3).G, Com.RecPen(3).B)
                End If
                ' The center's x is the sum of the strip's client X and the item width, halved
                ' with integer division. With X=0 and width 100 it is 50, set on the strip's
                ' client bottom edge.
                pth.CenterPoint = New Point((e.ToolStrip.ClientRectangle.X + e.Item.Width) \ 2, e.ToolStrip.ClientRectangle.Bottom)
                e.Graphics.FillRectangle(pth, r3)
            End If
        End If
        MyBase.OnRenderButtonBackground(e)
    End Sub
    ''' <summary>
    ''' The base is called first here, so the custom highlight and the arrow image cover whatever
    ''' the base draws. The highlight is inset 1 pixel top and bottom, and its right image ends
    ''' flush with the item's right edge.
    ''' </summary>
    Protected Overrides Sub OnRenderOverflowButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        MyBase.OnRenderOverflowButtonBackground(e)
        If e.Item.Pressed Then
            e.Graphics.DrawImage(Com.LL, e.ToolStrip.ClientRectangle.X, e.ToolStrip.ClientRectangle.Y + 1, Com.LL.Width, e.Item.Bounds.Height - 2)
            e.Graphics.DrawImage(Com.ML, e.ToolStrip.ClientRectangle.X + Com.LL.Width, e.ToolStrip.ClientRectangle.Y + 1, e.Item.Bounds.Width - Com.LL.Width - Com.RL.Width, e.Item.Bounds.Height - 2)
            e.Graphics.DrawImage(Com.RL, e.ToolStrip.ClientRectangle.X + e.Item.Bounds.Width - Com.RL.Width, e.ToolStrip.ClientRectangle.Y + 1, Com.RL.Width, e.Item.Bounds.Height - 2)
        ElseIf e.Item.Selected Then
            e.Graphics.DrawImage(Com.LL2, e.ToolStrip.ClientRectangle.X, e.ToolStrip.ClientRectangle.Y + 1, Com.LL2.Width, e.Item.Bounds.Height - 2)
            e.Graphics.DrawImage(Com.ML2, e.ToolStrip.ClientRectangle.X + Com.LL2.Width, e.ToolStrip.ClientRectangle.Y + 1, e.Item.Bounds.Width - Com.LL2.Width - Com.RL2.Width, e.Item.Bounds.Height - 2)
            e.Graphics.DrawImage(Com.RL2, e.ToolStrip.ClientRectangle.X + e.Item.Bounds.Width - Com.RL2.Width, e.ToolStrip.ClientRectangle.Y + 1, Com.RL2.Width, e.Item.Bounds.Height - 2)
        End If
        ' The arrow image is drawn in every state at a fixed 12x24 size from y=0, so a taller or
        ' shorter overflow button does not rescale it.
        e.Graphics.DrawImage(My.Resources.Arrow, e.ToolStrip.ClientRectangle.X + 2, 0, 12, 24)
    End Sub
    Protected Overrides Sub OnRenderArrow(ByVal e As System.Windows.Forms.ToolStripArrowRenderEventArgs)
        ' Setting ArrowColor before the base call is what tints the arrow the base method draws.
        e.ArrowColor = Color.FromArgb(1, 174, 255)
        MyBase.OnRenderArrow(e)
    End Sub
    ''' <summary>
    ''' The flag cannot change after construction; a strip that needs the other drop-down style
    ''' needs its own renderer instance.
    ''' </summary>
    Public Sub New(ByVal HasLeftColor As Boolean)
        Hasleft = HasLeftColor
    End Sub


    ''' <summary>
    ''' Runs when the base renderer raises RenderItemImage. It adds a version icon to close-button
    ''' items and an update marker to the item named "MainMenu".
    ''' </summary>
    Private Sub CeMenuStripRenderer_RenderItemImage(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemImageRenderEventArgs) Handles Me.RenderItemImage
        If TypeOf e.Item Is ToolstripButtonWithCloseButton Then
            ' Close-button items must carry a Tag with a ver member, which is read through late
            ' binding. Only the six listed values draw an icon; any other value draws nothing.
            If Com.TP.IsShowFileIcon AndAlso Com.TP.ShowVer Then
                ' The icon's left offset is 3, or 5 when close buttons are shown. It is centered
                ' vertically: for a 24-pixel item, t = (24-16)\2 = 4.
                Dim l As Short = 3 + IIf(Com.TP.ShowCloseButton, 2, 0)
                Dim t As Short = CShort((e.Item.Bounds.Height - 16) \ 2)
                Dim g As Graphics = e.Graphics
                Select Case e.Item.Tag.ver
                    Case 21
                        g.DrawImage(My.Resources.VerR14, l, t, 16, 16)
                    Case 23
                        g.DrawImage(My.Resources.Ver2000, l, t, 16, 16)
                    Case 25
                        g.DrawImage(My.Resources.Ver2004, l, t, 16, 16)
                    Case 27
                        g.DrawImage(My.Resources.Ver2007, l, t, 16, 16)
                    Case 29
                        g.DrawImage(My.Resources.Ver2010, l, t, 16, 16)
                    Case 31
                        g.DrawImage(My.Resources.Ver2013, l, t, 16, 16)
                End Select
            End If
        ElseIf e.Item.Name = "MainMenu" Then
            If Com.FindNewVersion Then
                ' The 8x8 marker sits one pixel from the top and one pixel in from the right.
                ' Example: for width 40, x=31 and its right edge is at 39. It is drawn only while
                ' Com.FindNewVersion is True.
                Dim l As Short = e.Item.Width - 9
                Dim t As Short = 1
                Dim g As Graphics = e.Graphics
                g.DrawImage(My.Resources.HasUpdate, l, t, 8, 8)
            End If

        End If
    End Sub
End Class
