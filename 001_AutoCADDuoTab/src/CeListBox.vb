' A ListBox that paints its selected row in one of two blue shades: the lighter one when the
' control lacks focus or is disabled, the darker one otherwise. Setting Force keeps the darker
' shade regardless. OnDrawItem paints rows during owner drawing, while DrawSelect repaints only
' the selected row straight onto the control so that a change to Force shows at once. Both find a
' row's text the same way.
Imports System.Windows.Forms
Imports System.Drawing

Public Class CeListBox
    Inherits ListBox
    Private Force1 As Boolean
    Public Property Force() As Boolean
        Get
            Return Force1
        End Get
        Set(ByVal Value As Boolean)
            ' Repaints only on an actual change, so setting the same value again does no drawing.
            If Force1 <> Value Then
                Force1 = Value
                DrawSelect()
            End If
        End Set
    End Property
    Friend Sub DrawSelect()
        ' With no selection there is no row to repaint.
        If SelectedIndex = -1 Then Return
        Dim v As String = ""
        If DisplayMember = "" Then
            v = Items(SelectedIndex).ToString
        Else
            ' The text comes from the public property whose name equals DisplayMember, and it
            ' stays empty if none matches.
            Dim arr() As System.Reflection.PropertyInfo = Items(SelectedIndex).GetType().GetProperties
            For Each p As System.Reflection.PropertyInfo In arr
                If p.Name = DisplayMember Then v = p.GetValue(Items(SelectedIndex), Nothing)
            Next
        End If

        Dim r As Rectangle = GetItemRectangle(SelectedIndex)
        Dim g As Graphics = CreateGraphics()
        g.FillRectangle(Brushes.White, r)
        ' Uses the same shade rule as OnDrawItem, so this row matches one painted by the normal
        ' draw cycle.
        If Force = False AndAlso (Not Focused OrElse Not Enabled) Then
            g.FillRectangle(New SolidBrush(Color.FromArgb(222, 232, 245)), r)
        Else
            g.FillRectangle(New SolidBrush(Color.FromArgb(162, 199, 241)), r)
        End If


        g.DrawString(v, Font, Brushes.Black, r.Left + 1, r.Top + 1)
    End Sub
    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        Try
            Dim v As String = ""
            If DisplayMember = "" Then
                v = Items(e.Index).ToString
            Else
                Dim arr() As System.Reflection.PropertyInfo = Items(e.Index).GetType().GetProperties
                For Each p As System.Reflection.PropertyInfo In arr
                    If p.Name = DisplayMember Then v = p.GetValue(Items(e.Index), Nothing)
                Next
            End If

            MyBase.OnDrawItem(e)
            Dim g As Graphics = e.Graphics
            ' DrawItemState.Selected is the 1 bit, so an odd State means selected; for example,
            ' Selected plus Focus is 17, and 17 Mod 2 = 1.
            If e.State Mod 2 = 1 Then
                If Force = False AndAlso (Not Focused OrElse Not Enabled) Then
                    g.FillRectangle(New SolidBrush(Color.FromArgb(222, 232, 245)), e.Bounds)
                Else
                    g.FillRectangle(New SolidBrush(Color.FromArgb(162, 199, 241)), e.Bounds)
                End If

                g.DrawString(v, Font, Brushes.Black, e.Bounds.Left + 1, e.Bounds.Top + 1)
            Else
                e.DrawBackground()
                g.DrawString(v, Font, Brushes.Black, e.Bounds.Left + 1, e.Bounds.Top + 1)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' Both drawing paths take their row rectangles from this fixed height.
        ItemHeight = 20
    End Sub
End Class
