' Renders an owner-drawn tooltip as a two-column table. The Popup handler splits
' BuffTipsClass.ShowText into line-feed rows of "left|right" cells and measures them and
' ToolTipTitle with graphics from Com.TP. It then paints a gradient, a border, the title and the
' cells into a bitmap and sizes the tip to match. The Draw handler only copies that bitmap, so it
' relies on Popup having filled ShowBitmap first.
Imports System.Drawing.Drawing2D

Public Class BuffDrawTips
    Inherits ToolTip
    Private ShowBitmap As Bitmap

    Public Sub New()
        ' Owner drawing makes the Draw event fire, which shows the prepared bitmap instead of the
        ' default tip.
        Me.OwnerDraw = True
        Me.UseAnimation = True
        Me.UseFading = True
    End Sub

    ''' <summary>
    ''' Windows' RemoveAll also takes down a tip shown with Show; Mono's only forgets the texts, so
    ''' the tip is hidden here first.
    ''' </summary>
    Public Shadows Sub RemoveAll()
        Hide(Com.TP)
        MyBase.RemoveAll()
    End Sub

    Private Sub BuffDrawTips_Draw(sender As Object, e As System.Windows.Forms.DrawToolTipEventArgs) Handles Me.Draw
        e.Graphics.DrawImage(ShowBitmap, 0, 0, ShowBitmap.Width, ShowBitmap.Height)
    End Sub

    Private Sub BuffDrawTips_Popup(sender As Object, e As System.Windows.Forms.PopupEventArgs) Handles Me.Popup
        Dim TipText As String = BuffTipsClass.ShowText
        Dim LinePen As Pen
        Dim TitleFont As Font
        Dim ContentFont As Font
        Dim CurrentContentFont As Font
        Dim G As Graphics
        Dim w, H As Integer
        Dim MyMesuareString As SizeF
        Dim Stri As StringFormat
        Dim Rows() As String
        Dim StringArr() As String = {vbLf}
        ' Empty entries are dropped, so blank lines yield no rows; every remaining row must
        ' contain a '|', because its second cell is read without a check.
        Rows = TipText.Split(StringArr, StringSplitOptions.RemoveEmptyEntries)

        TitleFont = New Drawing.Font(Com.TP.Font.FontFamily, 11, FontStyle.Bold)
        ContentFont = New Drawing.Font(Com.TP.Font.FontFamily, 9, FontStyle.Bold)
        CurrentContentFont = Com.TP.Font
        w = 20
        H = 20
        Dim YYs As New List(Of Integer)
        Dim YY As Integer
        Dim ContentWidths As Integer() = {0, 0}
        G = Com.TP.CreateGraphics
        G.PageUnit = GraphicsUnit.Pixel
        Stri = New StringFormat
        Stri.Alignment = StringAlignment.Near
        Stri.Trimming = StringTrimming.Character
        Stri.FormatFlags = StringFormatFlags.MeasureTrailingSpaces
        ' Appending one extra glyph to each measured string pads its width by one character.
        MyMesuareString = G.MeasureString(ToolTipTitle & "正", TitleFont, 1000, Stri)
        If MyMesuareString.Width > w Then
            w = MyMesuareString.Width + 30
        End If
        ' H grows by each measured height plus 3 px, and the row's y is H minus 10: with a title
        ' 18 px high, H becomes 41 and the first row starts at 31.
        H += MyMesuareString.Height + 3
        YY = H - 10
        YYs.Add(YY)
        For Each RowText As String In Rows
            Dim CRow() As String = RowText.Split("|")

            MyMesuareString = G.MeasureString(CRow(0) & "正", ContentFont, 1000, Stri)
            If MyMesuareString.Width > ContentWidths(0) Then
                ContentWidths(0) = MyMesuareString.Width
            End If
            MyMesuareString = G.MeasureString(CRow(1) & "正", ContentFont, 1000, Stri)
            If MyMesuareString.Width > ContentWidths(1) Then
                ContentWidths(1) = MyMesuareString.Width
            End If
            ' Row height comes from the second cell's measurement only.
            H += MyMesuareString.Height + 3
            YY = H - 10
            YYs.Add(YY)
        Next
        G.Dispose()

        ' 10px left margin, 20px column gap, 20px right pad. Columns of 80 and 120 give 250; a
        ' wider title keeps its own width.
        w = Math.Max(w, 10 + ContentWidths(0) + 20 + ContentWidths(1) + 20)

        ShowBitmap = New Bitmap(w, H)
        G = Graphics.FromImage(ShowBitmap)
        G.FillRectangle(New LinearGradientBrush(New Point(0, 0), New Point(0, H), Color.White, Color.FromArgb(228, 229, 240)), New Drawing.Rectangle(0, 0, w, H))
        ' Each border line stops one pixel short of its ends, so the four corner pixels keep the
        ' gradient.
        LinePen = New Pen(Color.FromArgb(118, 118, 118))
        '1像素边框
        G.DrawLine(LinePen, 1, 0, w - 2, 0)
        G.DrawLine(LinePen, 0, 1, 0, H - 2)
        G.DrawLine(LinePen, w - 1, 1, w - 1, H - 2)
        G.DrawLine(LinePen, 1, H - 1, w - 2, H - 1)
        G.DrawString(ToolTipTitle, TitleFont, Brushes.DimGray, 10, 10)
        ' The second column starts after the left margin, the widest first cell and the 20 px gap
        ' used in the width sum.
        Dim CX As Integer = 10 + ContentWidths(0) + 20
        For Si As Integer = 0 To Rows.Length - 1
            Dim CRow() As String = Rows(Si).Split("|")
            G.DrawString(CRow(0), CurrentContentFont, Brushes.DimGray, 10, YYs(Si))
            G.DrawString(CRow(1), CurrentContentFont, Brushes.DimGray, CX, YYs(Si))
        Next

        G.Dispose()

        ' Matching the tip size to the bitmap lets Draw copy it at 0,0 with nothing cut off.
        e.ToolTipSize = ShowBitmap.Size
    End Sub
End Class
