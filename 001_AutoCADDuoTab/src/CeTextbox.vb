''' <summary>
''' A TextBox whose border is painted by hand. The base window procedure runs first on each
''' WM_NCPAINT or WM_PAINT message, so its own painting does not cover the border. The control then
''' takes a device context for the whole window, non-client area included, and draws a one-pixel
''' rectangle over the edge: BorderColor when enabled, pale gray when disabled. Setting BorderColor
''' calls Refresh so the new color appears at once.
''' </summary>
Public Class CeTextbox
    Inherits TextBox
    Private Const WM_NCPAINT As Integer = &H85
    Private Const WM_PAINT As Integer = &HF

    Private m_BorderColor As Color = Color.FromArgb(196, 196, 196)

    Public Sub New()
        MyBase.New()
        BorderStyle = Windows.Forms.BorderStyle.FixedSingle
    End Sub

    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hwnd As Integer) As Integer

    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hwnd As Integer, ByVal hdc As Integer) As Integer

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        Select Case m.Msg
            Case WM_NCPAINT, WM_PAINT
                Dim border As New Pen(BorderColor)
                Dim hdc As Integer = GetWindowDC(m.HWnd)
                Dim g As Graphics = Graphics.FromHdc(hdc)
                If Me.Enabled = True Then
                    g.DrawRectangle(border, 0, 0, Me.Width - 1, Me.Height - 1)
                Else
                    g.DrawRectangle(New Pen(Color.FromArgb(229, 231, 232)), 0, 0, Me.Width - 1, Me.Height - 1)
                End If

                ReleaseDC(m.HWnd, hdc)
                g.Dispose()
                border.Dispose()
        End Select
    End Sub

    Public Property BorderColor() As Color
        Get
            Return m_BorderColor
        End Get
        Set(ByVal value As Color)
            m_BorderColor = value
            Refresh()
        End Set
    End Property
End Class
