''' <summary>
''' A TextBox that draws a one-pixel rectangle in BorderColor over its whole window after every
''' paint and nonclient paint, covering the FixedSingle frame that the constructor sets. Setting
''' BorderColor repaints at once, so the new color shows straight away.
''' </summary>
Public Class ASTextbox


    Inherits System.Windows.Forms.TextBox

    Private m_BorderColor As System.Drawing.Color

    Private Const WM_NCPAINT As Integer = &H85
    Private Const WM_PAINT As Integer = &HF
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hwnd As Integer) As Integer
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hwnd As Integer, ByVal hdc As Integer) As Integer

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base handler runs first, so the native drawing is finished before the rectangle goes
        ' on top of it.
        MyBase.WndProc(m)

        Select Case m.Msg

            Case WM_NCPAINT, WM_PAINT

                Dim g As Graphics

                Dim hdc As Integer

                Dim p As New Pen(BorderColor)

                ' A window DC includes the nonclient area, so the rectangle at 0,0 lands on the
                ' outer frame and not inside the text area.
                hdc = GetWindowDC(m.HWnd)

                g = Graphics.FromHdc(hdc)

                g.DrawRectangle(p, 0, 0, Me.Width - 1, Me.Height - 1)

                ReleaseDC(m.HWnd, hdc)

                g.Dispose()

                p.Dispose()

        End Select

    End Sub

    Public Property BorderColor() As System.Drawing.Color

        Get

            Return m_BorderColor

        End Get

        Set(ByVal Value As System.Drawing.Color)

            m_BorderColor = Value

            Me.Refresh()

        End Set

    End Property


    Public Sub New()

        MyBase.New()

        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.ShortcutsEnabled = False
        Me.BorderStyle = BorderStyle.FixedSingle
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

    End Sub

End Class
