' A ListView that paints its own headers and cells; these overrides run only when OwnerDraw is
' True. Each cell takes the first of four cases that applies. Text starting with "*" becomes a
' centered status image. Otherwise hasFileIcon puts a file-type image before the text, or a
' CheckRunlist makes the image depend on whether the row's Text appears in that other list. Any
' other cell gets plain text.
Imports System.Windows.Forms
Imports System.Drawing

Public Class CeListView
    Inherits ListView
    Private hasFileIcon1 As Boolean = False
    Private Checklist1 As CeListView = Nothing
    Public Property hasFileIcon() As Boolean
        Get
            Return hasFileIcon1
        End Get
        Set(ByVal Value As Boolean)
            hasFileIcon1 = Value
        End Set
    End Property
    Public Property CheckRunlist() As CeListView
        Get
            Return Checklist1
        End Get
        Set(ByVal Value As CeListView)
            Checklist1 = Value
        End Set
    End Property
    Protected Overrides Sub OnDrawColumnHeader(ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs)
        MyBase.OnDrawColumnHeader(e)
        e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(222, 232, 245)), e.Bounds)

        ' Only the measured width is used, for right alignment; for example, header X 100, width
        ' 80 and text 30 wide give x = 100 + 80 - 4 - 30 = 146.
        Dim size As SizeF = e.Graphics.MeasureString(e.Header.Text, Font, 300)
        If e.Header.TextAlign = HorizontalAlignment.Left Then
            e.Graphics.DrawString(e.Header.Text, Font, Brushes.Black, e.Bounds.X + 4, e.Bounds.Y + 2)
        ElseIf e.Header.TextAlign = HorizontalAlignment.Right Then
            e.Graphics.DrawString(e.Header.Text, Font, Brushes.Black, e.Bounds.X + e.Bounds.Width - 4 - size.Width, e.Bounds.Y + 2)
        End If
    End Sub
    Protected Overrides Sub OnDrawSubItem(ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs)
        MyBase.OnDrawSubItem(e)

        Dim rect As Rectangle = e.Bounds
        ' Shrinking by one pixel per side leaves a 1-pixel gap around each painted cell.
        rect.Inflate(-1, -1)
        If Not e.Item.Selected Then
            e.Graphics.FillRectangle(Brushes.White, rect)
        Else
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(162, 199, 241)), rect)
        End If


        Dim img As Bitmap = Nothing
        If e.SubItem.Text.StartsWith("*") Then
            ' The first four characters (an asterisk, two characters and a full-width colon) pick
            ' the status bitmap, and only the image is drawn; for example, cell X 10, width 60 and
            ' image 16 give x = 10 + (60 - 16) \ 2 = 32.
            Select Case e.SubItem.Text.Substring(0, 4)
                Case "*就绪："
                    img = My.Resources.FileWait
                Case "*处理："
                    img = My.Resources.FileWorking
                Case "*警告："
                    img = My.Resources.FileWarn
                Case "*错误："
                    img = My.Resources.FileWrong
                Case "*完成："
                    img = My.Resources.FileOK
            End Select
            e.Graphics.DrawImage(img, e.Bounds.X + (e.Bounds.Width - img.Width) \ 2, e.Bounds.Y + (e.Bounds.Height - img.Height) \ 2, img.Width, img.Height)
        ElseIf hasFileIcon1 Then
            ' The key is the four characters starting at the last dot, so "a.dwg" gives ".dwg".
            img = Com.TP.FileIcon.Images(e.SubItem.Text.Substring(e.SubItem.Text.LastIndexOf("."), 4))
            e.Graphics.DrawImage(img, e.Bounds.X + 1, e.Bounds.Y + (e.Bounds.Height - img.Height) \ 2, img.Width, img.Height)
            e.Graphics.DrawString(e.SubItem.Text, Font, Brushes.Black, New RectangleF(e.Bounds.X + 1 + img.Width, e.Bounds.Y + (e.Bounds.Height - FontHeight) \ 2, e.Bounds.Width - 2, e.Bounds.Height - 2))
        ElseIf Checklist1 IsNot Nothing Then
            img = My.Resources.ques
            ' A match on the row's Text switches to the file-type image and ends drawing; without
            ' one, the ques image is kept.
            For Each subitem As ListViewItem In Checklist1.Items
                If e.Item.Text = subitem.Text Then
                    img = Com.TP.FileIcon.Images(e.SubItem.Text.Substring(e.SubItem.Text.LastIndexOf("."), 4))
                    e.Graphics.DrawImage(img, e.Bounds.X + 1, e.Bounds.Y + (e.Bounds.Height - img.Height) \ 2, img.Width, img.Height)
                    e.Graphics.DrawString(e.SubItem.Text, Font, Brushes.Black, New RectangleF(e.Bounds.X + 1 + img.Width, e.Bounds.Y + (e.Bounds.Height - FontHeight) \ 2, e.Bounds.Width - 2, e.Bounds.Height - 2))
                    Return
                End If
            Next
            e.Graphics.DrawImage(img, e.Bounds.X + 1, e.Bounds.Y + (e.Bounds.Height - img.Height) \ 2, img.Width, img.Height)
            e.Graphics.DrawString(e.SubItem.Text, Font, Brushes.Black, New RectangleF(e.Bounds.X + 1 + img.Width, e.Bounds.Y + (e.Bounds.Height - FontHeight) \ 2, e.Bounds.Width - 2, e.Bounds.Height - 2))
        Else
            ' Text is centered by font height; for example, cell height 20 and FontHeight 12 put
            ' it 4 pixels down.
            e.Graphics.DrawString(e.SubItem.Text, Font, Brushes.Black, New RectangleF(e.Bounds.X + 1, e.Bounds.Y + (e.Bounds.Height - FontHeight) \ 2, e.Bounds.Width - 2, e.Bounds.Height - 2))
        End If
    End Sub
    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub
End Class
