' A TabControl that owner-draws its headers. It fills a flat background, then gives each tab a
' vertical gradient (bluer for the selected tab), a gray outline and its text. A second pass, run
' after all headers are drawn, adds a gray line along the bottom of the selected tab. The base
' OnPaint runs last, so anything it draws lands on top.
Imports System.Drawing.Drawing2D

Public Class CeTabControl
    Inherits TabControl

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim r As Rectangle = Me.ClientRectangle
        g.FillRectangle(New SolidBrush(Color.FromArgb(241, 245, 248)), r)

        For i As Integer = 0 To TabPages.Count - 1
            Dim rect As Rectangle = Me.GetTabRect(i)
            Dim page As TabPage = TabPages(i)
            If Me.SelectedIndex = i Then
                ' The brush spans from the tab's top to rect.Y + Height - 2, the control's full
                ' height rather than the tab's, so each tab shows only the upper part of the
                ' gradient.
                g.FillRectangle(New LinearGradientBrush(New Point(rect.X + 1, rect.Y + 1), New Point(rect.X + 1, rect.Y + Height - 2), Color.FromArgb(221, 245, 252), Color.FromArgb(179, 228, 253)), rect.X + 1, rect.Y + 1, rect.Width - 3, rect.Height - 2)
                g.DrawRectangle(New Pen(Color.FromArgb(196, 196, 196)), rect.X, rect.Y, rect.Width - 3, rect.Height - 1)
            Else
                g.FillRectangle(New LinearGradientBrush(New Point(rect.X + 1, rect.Y + 1), New Point(rect.X + 1, rect.Y + Height - 2), Color.FromArgb(247, 250, 251), Color.FromArgb(220, 231, 237)), rect.X + 1, rect.Y + 1, rect.Width - 3, rect.Height - 2)
                g.DrawRectangle(New Pen(Color.FromArgb(196, 196, 196)), rect.X, rect.Y, rect.Width - 3, rect.Height - 1)
            End If

            ' This page outline is redrawn once per tab with the same bounds, built from the first
            ' tab's X and the current tab's height.
            g.DrawRectangle(New Pen(Color.FromArgb(196, 196, 196)), New Rectangle(Me.GetTabRect(0).X, rect.Height + 1, page.Width + Me.GetTabRect(0).X, page.Bounds.Height + Me.GetTabRect(0).X + 2))
            g.DrawString(page.Text, Font, Brushes.Black, rect.X + 2, rect.Y + 2)
        Next

        For i As Integer = 0 To TabPages.Count - 1
            Dim rect As Rectangle = Me.GetTabRect(i)
            If Me.SelectedIndex = i Then
                g.DrawLine(New Pen(Color.FromArgb(196, 196, 196)), rect.X + 1, rect.Y + rect.Height - 1, rect.X + rect.Width - 4, rect.Y + rect.Height - 1)
            End If
        Next i

        MyBase.OnPaint(e)

    End Sub
    Public Sub New()
        DrawMode = TabDrawMode.OwnerDrawFixed
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

End Class
