' Shows one clipboard history entry as a button, with a square preview on the left and its text
' beside it, and handles its mouse interaction. The constructor builds the preview from the entry
' style. Images are scaled directly. AutoCAD data is trimmed of its background on a separate
' thread in getViewImg and then scaled by StrechImg. Text entries use a resource icon. The mouse
' handlers keep MS and InClearAct in step with the pointer, and OnPaint reads them to draw the
' border and the clear icon. Double-clicking puts the entry back on the system clipboard, and
' Ctrl-dragging the bottom edge of the top entry resizes every entry and saves the height to the
' registry.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Application
Public Class ClipLabel
    Inherits Button
    ''' <summary>
    ''' Original bitmap, kept only for Image entries; double-clicking puts it back on the clipboard.
    ''' </summary>
    Friend ClipImage As Bitmap
    ''' <summary>
    ''' True while the pointer is over the 20 px clear hotspot in the top-right corner; releasing
    ''' the mouse while it is set disposes the label.
    ''' </summary>
    Private InClearAct As Boolean = False
    Friend ClipS As ClipBoardContent.ClipStyle '标记该项类型
    ''' <summary>
    ''' Hover state read by OnPaint: the border and clear icon are drawn only for MouseEnter and
    ''' MouseDown.
    ''' </summary>
    Private MS As MouseState = MouseState.MouseNone
    ''' <summary>
    ''' 90 by 90 px bitmap from StrechImg, drawn scaled into the left square of the label.
    ''' </summary>
    Private MySnapShot As Bitmap = Nothing    '预览图
    Private IsChangingHeight As Boolean = False  '是否正在改变高度
    ''' <summary>
    ''' Height and screen Y at the start of a resize drag; MouseMove adds the pointer's vertical
    ''' travel since then to OldClipHeight.
    ''' </summary>
    Private OldClipHeight As Integer '记录上一个剪切板项目的高度
    Private OldClipY As Integer
    ''' <summary>
    ''' Data object put back on the clipboard when a double-click lands on an AutoCAD data entry.
    ''' </summary>
    Friend Property ClipData As DataObject  '单个数据

    Enum MouseState
        MouseEnter
        MouseNone
        MouseDown
    End Enum


    ''' <summary>
    ''' Img is the entry's image, or a rendered preview for AutoCAD data. For AutoCAD data with no
    ''' image, MySnapShot stays Nothing and OnPaint shows only a black square.
    ''' </summary>
    Sub New(ByVal Img As Bitmap, ByVal Style As ClipBoardContent.ClipStyle)
        Me.SetStyle(ControlStyles.StandardClick, True)    '启用标准点击
        Me.SetStyle(ControlStyles.StandardDoubleClick, True) '启用标准双击
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.AutoEllipsis = True
        ' getViewImg runs on another thread and calls Refresh on this control, which this setting
        ' lets through.
        CheckForIllegalCrossThreadCalls = False
        AutoSize = False
        ' Left padding keeps the text clear of the preview square; SizeChanged recomputes it
        ' whenever the height changes.
        Me.Padding = New Padding(101, 1, 1, 1)
        Me.Margin = New Padding(0, 2, 0, 2)
        Me.TextAlign = ContentAlignment.MiddleLeft
        Me.Size = New Size(240, 102)
        ClipS = Style
        Select Case Style
            Case ClipBoardContent.ClipStyle.Image
                ClipImage = Img
                MySnapShot = StrechImg(Img, True)
            Case ClipBoardContent.ClipStyle.AutoCADData
                If Not Img Is Nothing Then
                    ' The bitmap is wrapped in an array because getViewImg takes an Object array;
                    ' the label paints without a preview until this thread finishes.
                    Dim newThread As New Thread(AddressOf getViewImg)
                    newThread.Start(New Object() {Img})
                End If
            Case ClipBoardContent.ClipStyle.Text

                MySnapShot = StrechImg(My.Resources.invoice, True)
        End Select
    End Sub

    Private Sub ClipLabel_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not Me.IsDisposed Then Me.Dispose(True)
    End Sub

    Private Sub ClipLabel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        ' Resizing is offered only on the entry within 5 px of the parent's top, only with Ctrl
        ' held, and only when the press lands within 10 px of the bottom edge.
        If Me.Top < 5 AndAlso Control.ModifierKeys = Keys.Control Then
            If e.Y > Me.Height - 10 Then
                IsChangingHeight = True
                OldClipHeight = Me.Height
                OldClipY = MousePosition.Y
            End If
        Else
            IsChangingHeight = False
            MS = MouseState.MouseDown
            ' Repaint so the clear icon switches to its pressed image.
            If InClearAct Then
                Me.Refresh()
            End If
        End If

    End Sub

    Private Sub ClipLabel_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        If InClearAct Then
            ' Releasing over the clear hotspot removes the entry by disposing it.
            Me.Dispose(True)
        End If


        If IsChangingHeight = True Then
            IsChangingHeight = False
            Try
                ' Every sibling takes the new height; the Try stops a non-ClipLabel sibling or a
                ' missing parent from breaking the release.
                For Each item As ClipLabel In Me.Parent.Controls
                    item.Height = Me.Height
                Next
                ClipApi.ClipHeight = Me.Height
            Catch ex As Exception
            End Try
            '记录剪切板高度
            Dim rk As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD DuoTab.dll\ClipBoard")
            rk.SetValue("ClipHeight", Me.Height)
            rk.Close()
        End If

        MS = MouseState.MouseEnter
        Me.Refresh()
    End Sub

    Private Sub ClipLabel_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseEnter
        MS = MouseState.MouseEnter
        Me.BackColor = Color.FromArgb(230, 230, 230)
    End Sub

    Private Sub ClipLabel_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseLeave
        MS = MouseState.MouseNone
        ' Leaving the label cancels a pending clear, so a later release does not remove the entry.
        InClearAct = False
        Me.BackColor = Me.Parent.BackColor
    End Sub

    Private Sub ClipLabel_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        If Me.Top < 5 AndAlso Control.ModifierKeys = Keys.Control Then
            If IsChangingHeight Then
                ' Example: starting at 80 px and dragging 30 px down gives 110, which is clamped
                ' to 100; heights stay between 40 and 100 px.
                Dim NewHeight As Integer = OldClipHeight + MousePosition.Y - OldClipY
                If NewHeight > 100 Then NewHeight = 100
                If NewHeight < 40 Then NewHeight = 40
                Me.Height = NewHeight
            Else
                If e.Y > Me.Height - 10 Then
                    Me.Cursor = Cursors.SizeNS
                End If
            End If
        Else
            Me.Cursor = Cursors.Default
            IsChangingHeight = False
            ' The hotspot is the top-right 20 by 20 px; Refresh runs only when the state flips,
            ' not on every move.
            If (e.X >= Me.Width - 20) AndAlso (e.X <= Me.Width) AndAlso (e.Y <= 20) AndAlso (e.Y >= 0) Then
                If Not InClearAct Then
                    InClearAct = True
                    Me.Refresh()
                End If
            Else
                If InClearAct Then
                    InClearAct = False
                    Me.Refresh()
                End If
            End If
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        g.CompositingQuality = CompositingQuality.HighQuality
        g.SmoothingMode = SmoothingMode.HighQuality
        g.InterpolationMode = InterpolationMode.High



        '绘制预览图
        g.FillRectangle(Brushes.Black, 5, 5, Me.Height - 10, Me.Height - 10)
        ' DrawImage throws while MySnapShot is still Nothing, for example while getViewImg is
        ' running; only the black box is left then.
        Try
            g.DrawImage(MySnapShot, 5, 5, Me.Height - 10, Me.Height - 10)
        Catch ex As System.Exception
        End Try
        g.DrawLine(New System.Drawing.Pen(New SolidBrush(Color.FromArgb(139, 139, 139))), 0, Me.Height - 1, Me.Width - 2, Me.Height - 1)
        '绘制清除
        Select Case MS
            Case MouseState.MouseEnter
                g.DrawRectangle(New System.Drawing.Pen(New SolidBrush(Color.FromArgb(139, 139, 139))), 0, 0, Me.Width - 1, Me.Height - 1)
                If Not InClearAct Then
                    g.DrawImage(My.Resources.ClearNone, Me.Width - 18, 0, 18, 18)
                Else
                    g.DrawImage(My.Resources.ClearOn, Me.Width - 18, 0, 18, 18)
                End If
            Case MouseState.MouseDown
                g.DrawRectangle(New System.Drawing.Pen(New SolidBrush(Color.FromArgb(139, 139, 139))), 0, 0, Me.Width - 1, Me.Height - 1)
                If Not InClearAct Then
                    g.DrawImage(My.Resources.ClearNone, Me.Width - 18, 0, 18, 18)
                Else
                    g.DrawImage(My.Resources.ClearDown, Me.Width - 18, 0, 18, 18)
                End If
        End Select


    End Sub

    ''' <summary>
    ''' Makes the detected background colour transparent, finds the content bounds on a reduced
    ''' thumbnail, crops the full image to those bounds and stores the scaled result as the preview.
    ''' </summary>
    Public Sub getViewImg(ByVal Ob() As Object)
        Dim Img As Bitmap = Ob(0)
        Dim ContentImg As Bitmap, TrimmedImg As Bitmap
        Dim TransColor As Color = GetBackColor(Img)
        Img.MakeTransparent(TransColor) '将背景设置为透明

        ' ImgW and ImgH are fields read by the edge functions, so they must be set before those
        ' calls.
        ' At least 1, so a preview 60 px wide or less is read at full size.
        Dim StrechL As Short = CShort(Math.Max(1, Math.Round(Img.Width / 120)))
        ' Math.Round rounds halves to even, so a 300 px wide image gives 2.5 -> 2, and a 180 px
        ' one gives 1.5 -> 2.
        ImgW = Math.Round(Img.Width / StrechL)
        ImgH = Math.Round(Img.Height / StrechL)

        Dim ThumbImg As Bitmap = Img.GetThumbnailImage(ImgW, ImgH, Nothing, Nothing)

        '获取图片实际的四个边缘
        Dim p1, p2 As Point
        ' The thumbnail edges are scaled back by StrechL. Example: a 600 px wide image gives
        ' StrechL 5 and a 120 px thumbnail; content in columns 10 to 99 gives left 10 and right
        ' 100, so the crop runs from x 50 to 500 and is 450 px wide.
        p1.X = GetLeft(ThumbImg) * StrechL
        p1.Y = GetUp(ThumbImg) * StrechL
        p2.X = GetRight(ThumbImg) * StrechL
        p2.Y = GetBottom(ThumbImg) * StrechL
        Dim width As Integer = p2.X - p1.X
        Dim height As Integer = p2.Y - p1.Y
        ContentImg = New Bitmap(width, height)
        Dim rect As New Rectangle(p1.X, p1.Y, width, height)
        TrimmedImg = Img.Clone(rect, Img.PixelFormat)
        MySnapShot = StrechImg(TrimmedImg, True)
        Me.Refresh()
    End Sub

    Dim ImgW As Integer
    Dim ImgH As Integer
    ''' <summary>
    ''' Reads the four corner pixels and returns the first colour shared by two corners, checking
    ''' pairs in a fixed order; if all four corners differ, the top-left colour is used.
    ''' </summary>
    Function GetBackColor(ByVal img As Bitmap) As Color
        Dim ImgBackColor(0 To 3) As Color '图片背景颜色数组
        Dim c() As Color

        '获取背景色
        ImgBackColor(0) = img.GetPixel(0, 0)
        ImgBackColor(1) = img.GetPixel(img.Width - 1, 0)
        ImgBackColor(2) = img.GetPixel(0, img.Height - 1)
        ImgBackColor(3) = img.GetPixel(img.Width - 1, img.Height - 1)
        c = ImgBackColor
        If c(1) = c(0) Then
            Return c(0)
        ElseIf c(2) = c(0) Then
            Return c(2)
        ElseIf c(2) = c(1) Then
            Return c(2)
        ElseIf c(3) = c(0) Then
            Return c(3)
        ElseIf c(3) = c(1) Then
            Return c(3)
        ElseIf c(3) = c(2) Then
            Return c(3)
        Else
            Return c(0)
        End If
    End Function
    ''' <summary>
    ''' Returns the first thumbnail row that holds any pixel with nonzero alpha, or 0 if every pixel
    ''' is transparent.
    ''' </summary>
    Function GetUp(ByVal imgs As Bitmap) As Integer
        For i As Integer = 0 To ImgH - 1
            For j As Integer = 0 To ImgW - 1
                If imgs.GetPixel(j, i).A <> 0 Then
                    Return Math.Max(0, i)
                End If
            Next
        Next
        Return 0

    End Function
    ''' <summary>
    ''' The same scan as GetUp, but column by column from the left.
    ''' </summary>
    Function GetLeft(ByVal imgs As Bitmap) As Integer
        For i As Integer = 0 To ImgW - 1
            For j As Integer = 0 To ImgH - 1
                If imgs.GetPixel(i, j).A <> 0 Then
                    Return Math.Max(0, i)
                End If
            Next
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Scans columns from the right and returns one past the last opaque column, capped at ImgW -
    ''' 1, so the result works as an exclusive right edge; a fully transparent image gives ImgW - 1.
    ''' </summary>
    Function GetRight(ByVal imgs As Bitmap) As Integer
        For i As Integer = ImgW - 1 To 0 Step -1
            For j As Integer = ImgH - 1 To 0 Step -1
                If imgs.GetPixel(i, j).A <> 0 Then
                    Return Math.Min(ImgW - 1, i + 1)
                End If
            Next
        Next
        Return ImgW - 1
    End Function
    ''' <summary>
    ''' The same as GetRight, but for rows from the bottom, capped at ImgH - 1.
    ''' </summary>
    Function GetBottom(ByVal imgs As Bitmap) As Integer
        For i As Integer = ImgH - 1 To 0 Step -1
            For j As Integer = 0 To ImgW - 1
                If imgs.GetPixel(j, i).A <> 0 Then
                    Return Math.Min(ImgH - 1, i + 1)
                End If
            Next
        Next
        Return ImgH - 1
    End Function



    ''' <summary>
    ''' Fits img into a 90 by 90 bitmap, keeping its aspect ratio and centring it on the shorter
    ''' side; an image that already fits is drawn at natural size.
    ''' </summary>
    Function StrechImg(ByVal img As Bitmap, ByVal Op As Boolean) As Bitmap
        Dim IW As Integer = img.Width
        Dim IH As Integer = img.Height

        Dim TargetSize As Integer = 90 '图片处理完毕后的大小

        Dim ResoultImg As New Bitmap(TargetSize, TargetSize)
        Dim NewImg As Bitmap = Nothing
        Dim g As Graphics = Graphics.FromImage(ResoultImg)

        '设置质量
        g.CompositingQuality = CompositingQuality.HighQuality
        g.SmoothingMode = SmoothingMode.HighQuality
        g.InterpolationMode = InterpolationMode.High
        g.CompositingMode = CompositingMode.SourceOver

        Dim StrechL As Double = 1

        ' Example: a 40 by 20 image is placed at (25, 35).
        If IW <= TargetSize AndAlso IH <= TargetSize Then
            '图片和目标大小都比目标设定大小小,直接绘制在中间
            g.DrawImage(img, CInt(Math.Ceiling((TargetSize - IW) / 2)), CInt(Math.Ceiling((TargetSize - IH) / 2)), IW, IH)
        ElseIf IW >= IH Then
            '图片的宽比高要大
            StrechL = TargetSize / IW
            ' Example: a 180 by 60 image gives StrechL 0.5, newh 30 and BeginH 30, so it is drawn
            ' at (1, 31) sized 88 by 28, a 1 px inset on each side.
            Dim newh As Integer = Math.Ceiling(IH * StrechL)
            Dim BeginH As Integer = Math.Ceiling((TargetSize - IH * StrechL) / 2)

            For i As Double = 0 To IW / TargetSize
                g.DrawImage(img, 1, BeginH + 1, TargetSize - 2, newh - 2)
            Next
        ElseIf IW < IH Then
            '图片的宽比高小
            StrechL = TargetSize / IH
            Dim neww As Integer = Math.Ceiling(IW * StrechL)
            Dim BeginW As Integer = Math.Ceiling((TargetSize - IW * StrechL) / 2)
            For i As Double = 0 To IH / TargetSize
                g.DrawImage(img, BeginW + 1, 1, neww - 2, TargetSize - 2)

            Next
        End If
        g.Dispose()
        Return ResoultImg
    End Function

    ''' <summary>
    ''' ClipS decides what goes back on the clipboard: the stored data object, the original image or
    ''' the label text.
    ''' </summary>
    Private Sub ClipLabel_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DoubleClick '双击重新填充到剪切板
        ClipApi.GetClipBoard = False
        Try
            Select Case ClipS
                Case ClipBoardContent.ClipStyle.AutoCADData
                    Clipboard.SetDataObject(ClipData)
                Case ClipBoardContent.ClipStyle.Image
                    Clipboard.SetDataObject(Me.ClipImage)
                Case ClipBoardContent.ClipStyle.Text
                    Clipboard.SetDataObject(Me.Text)
            End Select
        Catch ex As Exception
            ' If writing the clipboard fails, a message is written and nothing is pasted.
            acApp.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & "SoldaVel：数据填充失败，已清除" & vbLf)
            Exit Sub
        End Try

        ' With DbMode 1 the entry is pasted straight into the drawing through the PASTECLIP
        ' command; otherwise the user is only told it is back on the clipboard.
        If DbMode = 1 Then
            acApp.DocumentManager.MdiActiveDocument.SendStringToExecute("_pasteclip ", True, False, True)
        Else
            acApp.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & "SoldaVel：选定项已重新填充到系统剪贴板" & vbLf)
        End If

    End Sub


    Private Sub ClipLabel_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
        ' Keeps the text starting just right of the square preview, whose side follows the height.
        Me.Padding = New Padding(Me.Height + 1, 1, 1, 1)

    End Sub
End Class
