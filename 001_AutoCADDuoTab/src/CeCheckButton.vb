' Draws a toggle button on top of CeButton. Checked keeps its state in Checked1. It repaints and
' raises the shared CheckedChanged event only when the value really changes, and each Click flips
' it through that property. OnPaint rebuilds the whole face on every pass: one of three enabled
' looks chosen by CurMS, or a faded disabled look. It then adds a translucent blue fill when
' checked, centres Text using TxtS, and centres Image last so it sits above everything else.
Imports System.Drawing.Drawing2D


Public Class CeCheckButton
    Inherits CeButton

    ''' <summary>
    ''' Backing value for Checked. Writing it directly changes the look only at the next paint and
    ''' raises no CheckedChanged, unlike the property setter.
    ''' </summary>
    Public Checked1 As Boolean = False

    ''' <summary>
    ''' Shared, so a handler added once hears changes from every CeCheckButton; Sender tells which
    ''' instance changed.
    ''' </summary>
    Public Shared Event CheckedChanged(ByVal Sender As Object, ByVal e As EventArgs)

    Public Property Checked() As Boolean
        Get
            Return Checked1
        End Get
        Set(ByVal value As Boolean)
            ' Only a real change repaints and raises the event, so setting the same value twice
            ' fires once. Refresh runs before the event, so handlers see the control already drawn
            ' in its new state.
            If Checked <> value Then
                Checked1 = value
                Refresh()
                RaiseEvent CheckedChanged(Me, New EventArgs)
            End If
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)
        Dim g As Graphics = pevent.Graphics
        ' Every pen and brush made for this paint is kept and disposed at its end.
        Dim Made As New List(Of IDisposable)
        ' Both helpers add their argument to Made and return it unchanged, so a pen or brush can
        ' be created inline inside a draw call and still be disposed when the paint ends.
        Dim KeepPen As Func(Of Pen, Pen) = Function(x)
                                               Made.Add(x)
                                               Return x
                                           End Function
        Dim KeepBrush As Func(Of Brush, Brush) = Function(x)
                                                     Made.Add(x)
                                                     Return x
                                                 End Function

        ' The face is rebuilt on every paint, so clearing first wipes whatever the previous state
        ' drew.
        g.Clear(BackColor)            'ÇåÁãÒ³Ãæ
        If Enabled Then
            ' The three enabled cases differ only in colours, except that MouseDown draws the text
            ' one pixel right and one pixel lower than the others, so it looks pressed.
            Select Case CurMS
                Case MouseState.None
                    g.FillRectangle(KeepBrush(New LinearGradientBrush(New Point(1, 1), New Point(1, Height - 2), Color.FromArgb(247, 250, 251), Color.FromArgb(220, 231, 237))), 1, 1, Width - 1, Height - 2)
                    ' The border pen is built on a gradient brush, so the outline shades from top
                    ' to bottom. It spans rows 0 to Height-2, leaving the last row for the line
                    ' below.
                    g.DrawRectangle(KeepPen(New Pen(KeepBrush(New LinearGradientBrush(New Point(0, 0), New Point(0, Height - 2), Color.FromArgb(203, 212, 223), Color.FromArgb(173, 187, 203))))), 0, 0, Width - 1, Height - 2)
                    ' Zero-length lines at the four corner points of the border, each in its own
                    ' colour.
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(219, 236, 233))), 0, 0, 0, 0)
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(219, 236, 233))), Width - 1, 0, Width - 1, 0)
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(197, 206, 217))), 0, Height - 2, 0, Height - 2)
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(197, 206, 217))), Width - 1, Height - 2, Width - 1, Height - 2)
                    ' Row Height-1, one pixel below the border, gets a light line inset by one
                    ' pixel at each end.
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(226, 228, 231))), 1, Height - 1, Width - 2, Height - 1)
                    If Checked1 = True Then
                        ' Checked overlay: blue at alpha 120 so the gradient shows through, inset
                        ' 2 pixels. It is drawn before the text, so the text itself stays
                        ' untinted.
                        g.FillRectangle(KeepBrush(New SolidBrush(Color.FromArgb(120, 81, 140, 240))), 2, 2, Width - 4, Height - 5)
                    End If
                    ' Text is centred with TxtS. For example, Width 80, Height 24 and a 30 by 12
                    ' size give x = 25 and y = 6 - 1 = 5.
                    g.DrawString(Text, Font, KeepBrush(New SolidBrush(ForeColor)), (Width - TxtS.Width) / 2, (Height - TxtS.Height) / 2 - 1)
                Case MouseState.MouseEnter
                    g.FillRectangle(KeepBrush(New LinearGradientBrush(New Point(1, 1), New Point(1, Height - 2), Color.FromArgb(221, 245, 252), Color.FromArgb(179, 228, 253))), 1, 1, Width - 1, Height - 2)
                    g.DrawRectangle(KeepPen(New Pen(KeepBrush(New LinearGradientBrush(New Point(0, 0), New Point(0, Height - 2), Color.FromArgb(188, 214, 242), Color.FromArgb(132, 189, 238))))), 0, 0, Width - 1, Height - 2)
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(210, 217, 244))), 0, 0, 0, 0)
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(210, 217, 244))), Width - 1, 0, Width - 1, 0)
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(173, 207, 225))), 0, Height - 2, 0, Height - 2)
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(173, 207, 225))), Width - 1, Height - 2, Width - 1, Height - 2)
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(228, 231, 234))), 1, Height - 1, Width - 2, Height - 1)
                    If Checked1 = True Then
                        g.FillRectangle(KeepBrush(New SolidBrush(Color.FromArgb(120, 81, 140, 240))), 2, 2, Width - 4, Height - 5)
                    End If
                    g.DrawString(Text, Font, KeepBrush(New SolidBrush(ForeColor)), (Width - TxtS.Width) / 2, (Height - TxtS.Height) / 2 - 1)
                Case MouseState.MouseDown
                    g.FillRectangle(KeepBrush(New LinearGradientBrush(New Point(1, 1), New Point(1, Height - 2), Color.FromArgb(212, 214, 215), Color.FromArgb(223, 226, 227))), 1, 1, Width - 1, Height - 2)
                    g.DrawRectangle(KeepPen(New Pen(KeepBrush(New LinearGradientBrush(New Point(0, 0), New Point(0, Height - 2), Color.FromArgb(189, 195, 204), Color.FromArgb(190, 194, 197))))), 0, 0, Width - 1, Height - 2)
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(211, 215, 221))), 0, 0, 0, 0)
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(211, 215, 221))), Width - 1, 0, Width - 1, 0)
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(205, 210, 214))), 0, Height - 2, 0, Height - 2)
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(205, 210, 214))), Width - 1, Height - 2, Width - 1, Height - 2)
                    g.DrawLine(KeepPen(New Pen(Color.FromArgb(220, 229, 236))), 1, Height - 1, Width - 2, Height - 1)
                    If Checked1 = True Then
                        g.FillRectangle(KeepBrush(New SolidBrush(Color.FromArgb(120, 81, 140, 240))), 2, 2, Width - 4, Height - 5)
                    End If
                    g.DrawString(Text, Font, KeepBrush(New SolidBrush(ForeColor)), (Width - TxtS.Width) / 2 + 1, (Height - TxtS.Height) / 2)
            End Select
        Else
            ' The disabled face ignores CurMS, and its text uses a fixed pale colour instead of
            ' ForeColor.
            g.FillRectangle(KeepBrush(New LinearGradientBrush(New Point(1, 1), New Point(1, Height - 2), Color.FromArgb(244, 248, 250), Color.FromArgb(232, 239, 244))), 1, 1, Width - 1, Height - 2)
            g.DrawRectangle(KeepPen(New Pen(KeepBrush(New LinearGradientBrush(New Point(0, 0), New Point(0, Height - 2), Color.FromArgb(224, 231, 238), Color.FromArgb(211, 219, 228))))), 0, 0, Width - 1, Height - 2)
            g.DrawLine(KeepPen(New Pen(Color.FromArgb(231, 236, 242))), 0, 0, 0, 0)
            g.DrawLine(KeepPen(New Pen(Color.FromArgb(231, 236, 242))), Width - 1, 0, Width - 1, 0)
            g.DrawLine(KeepPen(New Pen(Color.FromArgb(221, 228, 234))), 0, Height - 2, 0, Height - 2)
            g.DrawLine(KeepPen(New Pen(Color.FromArgb(221, 228, 234))), Width - 1, Height - 2, Width - 1, Height - 2)
            g.DrawLine(KeepPen(New Pen(Color.FromArgb(234, 237, 240))), 1, Height - 1, Width - 2, Height - 1)
            g.DrawString(Text, Font, KeepBrush(New SolidBrush(Color.FromArgb(205, 212, 215))), (Width - TxtS.Width) / 2, (Height - TxtS.Height) / 2 - 1)
            ' Here the overlay comes after the text, so a checked disabled button tints its text
            ' too.
            If Checked1 = True Then
                g.FillRectangle(KeepBrush(New SolidBrush(Color.FromArgb(120, 81, 140, 240))), 2, 2, Width - 4, Height - 5)
            End If
        End If
        ' Image is centred last, over text and overlay. CInt rounds half to even, so Width 81 and
        ' a 16-pixel image give 32.5, drawn at 32.
        If Not Image Is Nothing Then
            g.DrawImage(Image, CInt((Width - Image.Width) / 2), CInt((Height - Image.Height) / 2), Image.Width, Image.Height)
        End If
        ' Disposes every pen and brush made above, including the gradient brushes that only fed a
        ' pen.
        Made.ForEach(Sub(x) x.Dispose())
    End Sub

    ''' <summary>
    ''' Goes through the Checked property, so each click repaints and raises CheckedChanged.
    ''' </summary>
    Public Overridable Sub CeCheckButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyClass.Click
        Checked = Not Checked
    End Sub
End Class
