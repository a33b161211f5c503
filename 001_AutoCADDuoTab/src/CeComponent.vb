' Two owner-drawn controls each keep a mouse-state field that their mouse handlers update and that
' OnPaint reads to choose what to draw. The button paints a gradient face, border, corner pixels
' and shadow line in colors set per state. It centers its text using a size cached on each Text
' change, and lays any Image over the center. The checkbox draws one of eight resource bitmaps
' chosen by Checked, Enabled and mouse state, with the text beside it. Only some handlers call
' Refresh; the others wait for the next repaint.
Imports System.Drawing.Drawing2D

Public Class CeButton
    Inherits Button

    Enum MouseState
        MouseEnter
        MouseDown
        None
    End Enum

    ''' <summary>
    ''' Measured size of Text, used to center it; it is Size.Empty until TextChanged fires, and only
    ''' a Text change measures it again. Example: width 80, height 24 and text 40x14 give x =
    ''' (80-40)/2 = 20 and y = (24-14)/2-1 = 4.
    ''' </summary>
    Friend TxtS As Size
    ''' <summary>
    ''' Chooses which face OnPaint draws while the button is enabled.
    ''' </summary>
    Friend CurMS As MouseState = MouseState.None

    Sub New()
        ' UserPaint with AllPaintingInWmPaint hands all drawing, background included, to OnPaint;
        ' double buffering keeps state changes from flickering.
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)
        Dim G As Graphics = pevent.Graphics
        ' Clearing to BackColor wipes what the base paint drew, so only the faces below show.
        G.Clear(Me.BackColor)
        Dim focusPen As Pen
        If Me.Enabled Then
            Select Case CurMS
                Case MouseState.None
                    ' The face fills rows 1 to Height-2 and the border spans rows 0 to Height-2,
                    ' which leaves the last row for the shadow line.
                    G.FillRectangle(New LinearGradientBrush(New Point(1, 1), New Point(1, Me.Height - 2), Color.FromArgb(247, 250, 251), Color.FromArgb(220, 231, 237)), 1, 1, Me.Width - 1, Me.Height - 2)
                    G.DrawRectangle(New Pen(New LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height - 2), Color.FromArgb(203, 212, 223), Color.FromArgb(173, 187, 203))), 0, 0, Me.Width - 1, Me.Height - 2)
                    ' Zero-length lines set single pixels; these four tint the frame's corners.
                    G.DrawLine(New Pen(Color.FromArgb(219, 236, 233)), 0, 0, 0, 0)
                    G.DrawLine(New Pen(Color.FromArgb(219, 236, 233)), Me.Width - 1, 0, Me.Width - 1, 0)
                    G.DrawLine(New Pen(Color.FromArgb(197, 206, 217)), 0, Me.Height - 2, 0, Me.Height - 2)
                    G.DrawLine(New Pen(Color.FromArgb(197, 206, 217)), Me.Width - 1, Me.Height - 2, Me.Width - 1, Me.Height - 2)
                    ' A line on the bottom row, one pixel in from each side, serves as the face's
                    ' shadow.
                    G.DrawLine(New Pen(Color.FromArgb(226, 228, 231)), 1, Me.Height - 1, Me.Width - 2, Me.Height - 1)
                    ' The division yields a Double, so the text may sit on a half pixel; the -1
                    ' lifts it one pixel above true center.
                    G.DrawString(Me.Text, Me.Font, New SolidBrush(ForeColor), (Me.Width - TxtS.Width) / 2, (Me.Height - TxtS.Height) / 2 - 1)
                Case MouseState.MouseEnter
                    G.FillRectangle(New LinearGradientBrush(New Point(1, 1), New Point(1, Me.Height - 2), Color.FromArgb(221, 245, 252), Color.FromArgb(179, 228, 253)), 1, 1, Me.Width - 1, Me.Height - 2)
                    G.DrawRectangle(New Pen(New LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height - 2), Color.FromArgb(188, 214, 242), Color.FromArgb(132, 189, 238))), 0, 0, Me.Width - 1, Me.Height - 2)
                    G.DrawLine(New Pen(Color.FromArgb(210, 217, 244)), 0, 0, 0, 0)
                    G.DrawLine(New Pen(Color.FromArgb(210, 217, 244)), Me.Width - 1, 0, Me.Width - 1, 0)
                    G.DrawLine(New Pen(Color.FromArgb(173, 207, 225)), 0, Me.Height - 2, 0, Me.Height - 2)
                    G.DrawLine(New Pen(Color.FromArgb(173, 207, 225)), Me.Width - 1, Me.Height - 2, Me.Width - 1, Me.Height - 2)
                    G.DrawLine(New Pen(Color.FromArgb(228, 231, 234)), 1, Me.Height - 1, Me.Width - 2, Me.Height - 1)
                    G.DrawString(Me.Text, Me.Font, New SolidBrush(ForeColor), (Me.Width - TxtS.Width) / 2, (Me.Height - TxtS.Height) / 2 - 1)
                Case MouseState.MouseDown
                    G.FillRectangle(New LinearGradientBrush(New Point(1, 1), New Point(1, Me.Height - 2), Color.FromArgb(212, 214, 215), Color.FromArgb(223, 226, 227)), 1, 1, Me.Width - 1, Me.Height - 2)
                    G.DrawRectangle(New Pen(New LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height - 2), Color.FromArgb(189, 195, 204), Color.FromArgb(190, 194, 197))), 0, 0, Me.Width - 1, Me.Height - 2)
                    G.DrawLine(New Pen(Color.FromArgb(211, 215, 221)), 0, 0, 0, 0)
                    G.DrawLine(New Pen(Color.FromArgb(211, 215, 221)), Me.Width - 1, 0, Me.Width - 1, 0)
                    G.DrawLine(New Pen(Color.FromArgb(205, 210, 214)), 0, Me.Height - 2, 0, Me.Height - 2)
                    G.DrawLine(New Pen(Color.FromArgb(205, 210, 214)), Me.Width - 1, Me.Height - 2, Me.Width - 1, Me.Height - 2)
                    G.DrawLine(New Pen(Color.FromArgb(220, 229, 236)), 1, Me.Height - 1, Me.Width - 2, Me.Height - 1)
                    ' The pressed face moves the text one pixel right and one pixel down compared
                    ' with the other faces.
                    G.DrawString(Me.Text, Me.Font, New SolidBrush(ForeColor), (Me.Width - TxtS.Width) / 2 + 1, (Me.Height - TxtS.Height) / 2)
            End Select
            ' Focus shows as a dashed rectangle in black at alpha 70, inset two pixels; its height
            ' of Height-6 keeps it inside a face that ends at Height-2.
            If Me.Focused Then
                focusPen = New Pen(Color.FromArgb(70, 0, 0, 0))
                focusPen.DashStyle = Drawing2D.DashStyle.Dash
                G.DrawRectangle(focusPen, 2, 2, Me.Width - 5, Me.Height - 6)
            End If
        Else
            ' Disabled: fixed pale colors and grey text, with CurMS and focus ignored.
            G.FillRectangle(New LinearGradientBrush(New Point(1, 1), New Point(1, Me.Height - 2), Color.FromArgb(244, 248, 250), Color.FromArgb(232, 239, 244)), 1, 1, Me.Width - 1, Me.Height - 2)
            G.DrawRectangle(New Pen(New LinearGradientBrush(New Point(0, 0), New Point(0, Me.Height - 2), Color.FromArgb(224, 231, 238), Color.FromArgb(211, 219, 228))), 0, 0, Me.Width - 1, Me.Height - 2)
            G.DrawLine(New Pen(Color.FromArgb(231, 236, 242)), 0, 0, 0, 0)
            G.DrawLine(New Pen(Color.FromArgb(231, 236, 242)), Me.Width - 1, 0, Me.Width - 1, 0)
            G.DrawLine(New Pen(Color.FromArgb(221, 228, 234)), 0, Me.Height - 2, 0, Me.Height - 2)
            G.DrawLine(New Pen(Color.FromArgb(221, 228, 234)), Me.Width - 1, Me.Height - 2, Me.Width - 1, Me.Height - 2)
            G.DrawLine(New Pen(Color.FromArgb(234, 237, 240)), 1, Me.Height - 1, Me.Width - 2, Me.Height - 1)
            G.DrawString(Me.Text, Me.Font, New SolidBrush(Color.FromArgb(205, 212, 215)), (Me.Width - TxtS.Width) / 2, (Me.Height - TxtS.Height) / 2 - 1)
        End If
        If Me.Image IsNot Nothing Then
            ' The image is centered and drawn after the text, so it covers any text beneath it;
            ' CInt rounds half-pixel offsets.
            G.DrawImage(Me.Image, CInt((Me.Width - Me.Image.Width) / 2), CInt((Me.Height - Me.Image.Height) / 2), Me.Image.Width, Me.Image.Height)
        End If
    End Sub

    Private Sub CeButton_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Losing focus drops any hover or pressed look and repaints at once.
        CurMS = MouseState.None
        Me.Refresh()
    End Sub

    Private Sub CeButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' This handler and the enter and leave handlers below only set the state; the new face
        ' appears at the next repaint.
        CurMS = MouseState.MouseDown
    End Sub

    Private Sub CeButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        CurMS = MouseState.MouseEnter
    End Sub

    Private Sub CeButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        CurMS = MouseState.None
    End Sub

    Private Sub CeButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' After release the pointer is still over the button, so the state returns to the hover
        ' face and the button repaints.
        CurMS = MouseState.MouseEnter
        Me.Refresh()
    End Sub

    Private Sub CeButton_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        TxtS = CreateGraphics().MeasureString(Me.Text, Me.Font).ToSize
    End Sub
End Class

''' <summary>
''' A CheckBox drawn from bitmaps scaled to 15x15, with MESTATE tracking the pointer.
''' </summary>
Public Class CeCheckBox
    Inherits CheckBox

    ''' <summary>
    ''' NORMAL starts at 1, so the field's default of 0 matches no member; OnPaint then takes its
    ''' Else branch and draws the plain image, just as it does for NORMAL.
    ''' </summary>
    Private Enum State
        NORMAL = 1
        HOVER = 2
        DOWN = 3
    End Enum

    Private MESTATE As State
    ''' <summary>
    ''' Eight images cover checked and unchecked, each in hot, pressed, normal and disabled forms;
    ''' each instance loads them when it is created.
    ''' </summary>
    Private CBCH As Bitmap = My.Resources.CheckBoxCheckHot
    Private CBCD As Bitmap = My.Resources.CheckBoxCheckDN
    Private CBC As Bitmap = My.Resources.CheckBoxCheck
    Private CBUH As Bitmap = My.Resources.CheckBoxUnCheckHot
    Private CBUD As Bitmap = My.Resources.CheckBoxUnCheckDN
    Private CBU As Bitmap = My.Resources.CheckBoxUncheck
    Private CBUU As Bitmap = My.Resources.CheckBoxUncheckUnEnable
    Private CBCU As Bitmap = My.Resources.CheckBoxCheckUnEnable

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' ResizeRedraw repaints the whole control on any resize; SupportsTransparentBackColor lets
        ' BackColor be transparent.
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = Color.FromKnownColor(KnownColor.Control)
        Me.ForeColor = Color.Black
    End Sub

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' The base paint and background run first, and Clear then overwrites both with BackColor.
        MyBase.OnPaint(pevent)
        MyBase.OnPaintBackground(pevent)
        Dim G As Graphics = pevent.Graphics
        G.Clear(Me.BackColor)
        ' Checked selects the image set, Enabled selects the disabled image, and MESTATE selects
        ' hot, pressed or normal; every image is drawn at 1,1.
        If Me.Checked = True Then
            If Me.Enabled Then
                If MESTATE = State.HOVER Then
                    G.DrawImage(CBCH, 1, 1, 15, 15)
                ElseIf MESTATE = State.DOWN Then
                    G.DrawImage(CBCD, 1, 1, 15, 15)
                Else
                    G.DrawImage(CBC, 1, 1, 15, 15)
                End If
            Else
                G.DrawImage(CBCU, 1, 1, 15, 15)
            End If
        Else
            If Me.Enabled Then
                If MESTATE = State.HOVER Then
                    G.DrawImage(CBUH, 1, 1, 15, 15)
                ElseIf MESTATE = State.DOWN Then
                    G.DrawImage(CBUD, 1, 1, 15, 15)
                Else
                    G.DrawImage(CBU, 1, 1, 15, 15)
                End If
            Else
                G.DrawImage(CBUU, 1, 1, 15, 15)
            End If
        End If
        ' Text starts at x 17, just right of the image spanning x 1 to 15; IIf gives ForeColor
        ' when enabled and a fixed grey-blue otherwise.
        G.DrawString(Me.Text, Me.Font, New SolidBrush(IIf(Enabled, ForeColor, Color.FromArgb(187, 197, 214))), 17, 0)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal eventargs As System.EventArgs)
        ' Enter, leave and down only set MESTATE and do not repaint.
        MESTATE = State.HOVER
        MyBase.OnMouseEnter(eventargs)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal eventargs As System.EventArgs)
        MyBase.OnMouseLeave(eventargs)
        MESTATE = State.NORMAL
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(mevent)
        MESTATE = State.DOWN
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(mevent)
        ' After release the pointer is over the box, so it shows hot again, and Refresh repaints
        ' at once.
        MESTATE = State.HOVER
        Refresh()
    End Sub

End Class
