' A RichTextBox editor that colours script text one line at a time. Lines starting with ";" turn
' green, listed keywords turn red, numeric comma-separated values turn teal and double-quoted
' strings turn dark red, while the character after each space-separated token gets one of two
' alternating grey backgrounds. Recolouring works by moving the selection around, so paints are
' held back with a nested BeginUpdate/EndUpdate counter that WndProc checks, and one repaint
' happens at the end. TextChanged recolours the caret's line, and also the line above when KeyDown
' saw Enter; paste recolours the lines it spans; RefreshColor recolours every line.
Imports System.Drawing
Imports System.Windows.Forms

Public Class ColorTextBox : Inherits RichTextBox
    Friend WithEvents CMS As New ContextMenuStrip
    Friend WithEvents CopyCode As New ToolStripMenuItem
    Friend WithEvents PasteCode As New ToolStripMenuItem
    Friend WithEvents CutCode As New ToolStripMenuItem
    Friend WithEvents UndoEdit As New ToolStripMenuItem
    Friend WithEvents RedoEdit As New ToolStripMenuItem
    ''' <summary>
    ''' Win32 paint message id (0x000F).
    ''' </summary>
    Private Const WM_PAINT As Integer = 15
    ''' <summary>
    ''' Nesting depth of BeginUpdate calls; WndProc holds back painting while it is above zero.
    ''' </summary>
    Private lockPaint As Integer
    ''' <summary>
    ''' Set when a paint was held back, so EndUpdate knows a Refresh is owed.
    ''' </summary>
    Private needPaint As Boolean

    Private pHelp As New paintHelper()
    ''' <summary>
    ''' True when the last key was Enter, so TextChanged also recolours the line above the caret,
    ''' which the Enter just split.
    ''' </summary>
    Private NeedPreClo As Boolean = False

    Public Sub New()
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.WordWrap = False
        AllowDrop = False
        Me.ScrollBars = RichTextBoxScrollBars.ForcedBoth
        Me.CMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutCode, Me.CopyCode, Me.PasteCode, Me.RedoEdit, Me.UndoEdit})
        Me.CMS.Name = "CMS"
        Me.CMS.Size = New System.Drawing.Size(101, 70)
        '
        'CutCode
        '
        Me.CutCode.Name = "CutCode"
        Me.CutCode.Size = New System.Drawing.Size(152, 22)
        Me.CutCode.Text = "剪切"
        Me.CutCode.ShortcutKeys = Keys.Control Or Keys.X
        '
        'CopyCode
        '
        Me.CopyCode.Name = "CopyCode"
        Me.CopyCode.Size = New System.Drawing.Size(152, 22)
        Me.CopyCode.Text = "复制"
        Me.CopyCode.ShortcutKeys = Keys.Control Or Keys.C
        '
        'PasteCode
        '
        Me.PasteCode.Name = "PasteCode"
        Me.PasteCode.Size = New System.Drawing.Size(152, 22)
        Me.PasteCode.Text = "粘贴"
        Me.PasteCode.ShortcutKeys = Keys.Control Or Keys.V

        Me.UndoEdit.Name = "UndoEdit"
        Me.UndoEdit.Size = New System.Drawing.Size(152, 22)
        Me.UndoEdit.Text = "撤销"
        Me.UndoEdit.ShortcutKeys = Keys.Control Or Keys.Z
        ' Undo and redo are added to the menu but hidden, so only cut, copy and paste are shown.
        Me.UndoEdit.Visible = False

        Me.RedoEdit.Name = "RedoEdit"
        Me.RedoEdit.Size = New System.Drawing.Size(152, 22)
        Me.RedoEdit.Text = "重做"
        Me.RedoEdit.ShortcutKeys = Keys.Control Or Keys.Y
        Me.RedoEdit.Visible = False

        Me.ContextMenuStrip = Me.CMS
    End Sub
    Public WriteOnly Property Render As CeMenuStripRenderer
        Set(value As CeMenuStripRenderer)
            Me.CMS.Renderer = value
        End Set
    End Property
    ''' <summary>
    ''' Calls may nest; each one must be matched by an EndUpdate or painting stays blocked.
    ''' </summary>
    Public Sub BeginUpdate()
        lockPaint += 1
    End Sub

    Public Sub EndUpdate()
        lockPaint -= 1
        ' An extra EndUpdate clamps the counter at zero instead of letting it go negative. Refresh
        ' runs only when a paint was actually skipped.
        If lockPaint <= 0 Then
            lockPaint = 0
            If needPaint Then
                Refresh()
                needPaint = False
            End If
        End If
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        Select Case m.Msg
            Case WM_PAINT
                If lockPaint <= 0 Then
                    MyBase.WndProc(m)
                Else
                    ' The held-back paint goes to the helper's default handling rather than this
                    ' box's own paint path.
                    needPaint = True
                    '这里调用一个 dummy control 的 WndProc, 把消息吞掉.
                    '否则, 用户的事件可能被触发(比如光标移动, 滚动等)
                    pHelp.DefaultWndProc(m)
                End If
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub

    Private Sub ColorTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            NeedPreClo = True
        Else
            NeedPreClo = False
        End If
    End Sub

    ''' <summary>
    ''' The caret position is saved before ColoredLine moves the selection, so it can be put back
    ''' afterwards.
    ''' </summary>
    Private Sub ColorTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        Dim si As Integer = Me.SelectionStart
        ' In VB an empty string equals Nothing, so an empty box returns here, before BeginUpdate,
        ' which keeps the counter balanced.
        If Text = Nothing Then Exit Sub
        Dim Cur As Long

        BeginUpdate()
        Dim l As Long = sender.SelectionStart
        Cur = sender.GetLineFromCharIndex(l)
        If NeedPreClo = True Then
            ColoredLine(Cur - 1, si)
        End If
        ColoredLine(Cur, si)
        EndUpdate()
    End Sub
    ''' <summary>
    ''' Swaps between the two greys, so each token's trailing character alternates background.
    ''' </summary>
    Private Sub ChangSpaceColor(ByRef C As Color)
        Select Case C
            Case Color.FromArgb(198, 198, 198)
                C = Color.FromArgb(222, 222, 222)
            Case Color.FromArgb(222, 222, 222)
                C = Color.FromArgb(198, 198, 198)
        End Select
    End Sub
    ''' <summary>
    ''' Colours one line by selecting ranges and setting the selection colours, then leaves a
    ''' zero-length caret at S, or at the line end when NeedSe is False. Returns False for a line
    ''' index outside Lines and True otherwise.
    ''' </summary>
    Public Function ColoredLine(ByVal CurLine As Long, ByVal S As Integer, Optional ByVal NeedSe As Boolean = True) As Boolean
        If CurLine < 0 Then Return False
        If CurLine > Me.Lines.Length - 1 Then Return False
        Dim Te As ColorTextBox = Me
        ' Even lines start from the darker grey and odd lines from the lighter one, so adjacent
        ' lines shift the stripe pattern.
        Dim ColorP As Color = IIf(CurLine Mod 2 = 0, Color.FromArgb(198, 198, 198), Color.FromArgb(222, 222, 222))
        Dim LenSum As Long
        Dim LineLen As Integer = Te.Lines(CurLine).Length
        Dim StartLen As Integer = Te.GetFirstCharIndexFromLine(CurLine)
        Try
            LenSum = LineLen + StartLen
        Catch ex As Exception
            LenSum = StartLen
            LineLen = 0
        End Try
        If NeedSe = False Then S = LenSum
        Dim StrV As String = Te.Text
        Try
            ' A comment line is coloured whole and returns early, so none of the token colouring
            ' below applies to it.
            If StrV.Substring(StartLen, LineLen).StartsWith(";") Then
                Te.Select(StartLen, LineLen)
                Te.SelectionColor = Color.FromArgb(0, 128, 0)
                Te.SelectionFont = Me.Font
                Te.SelectionBackColor = Te.BackColor
                Te.Select(S, 0)
                Te.SelectionColor = Color.Black
                Return True
            End If
        Catch ex As Exception

        End Try
        ' These are compared with the upper-cased line, so keyword matching ignores case.
        Dim SepC() As String = {"DELAY", "GRAPHSCR", "RESUME", "RSCRIPT", "TEXTSCR", "SCRIPT", "VSLIDE"}
        ' Reset the line to black first so colours left over from earlier edits are cleared.
        Te.Select(StartLen, LineLen)
        Te.SelectionColor = Color.Black
        Te.SelectionFont = Me.Font
        Te.Select(S, 0)
        Te.SelectionColor = Color.Black
        StrV = UCase(StrV.Substring(StartLen, LineLen))
        ' StartLen moves on by the token length plus one for the space. Example, "delay 5"
        ' starting at index 0: "DELAY" is a keyword, so index 5 (the space) gets grey, indexes 0–4
        ' turn red and StartLen becomes 6; "5" is numeric, so index 6 turns teal and StartLen
        ' becomes 8.
        For Each t As String In StrV.Split(New String() {" "}, StringSplitOptions.None)
            Te.Select(StartLen + t.Length, 1)

            Te.SelectionBackColor = ColorP
            ChangSpaceColor(ColorP)
            If Array.IndexOf(SepC, t) >= 0 Then
                Te.Select(StartLen, t.Length)
                Te.SelectionColor = Color.Red
                ' Colouring the empty selection black sets the typing colour, so new text is not
                ' typed in red.
                Te.SelectionLength = 0
                Te.SelectionColor = Color.Black
                Te.SelectionBackColor = Te.BackColor
                StartLen += (t.Length + 1)
            Else

                ' Each comma piece is tested on its own, e.g. "1,X,2.5" colours 1 and 2.5. Adding
                ' one per piece also steps over the trailing space after the last piece.
                Dim re() As String = t.Split(",")
                If re.Length = 0 Then
                    StartLen += (t.Length + 1)
                    Continue For
                End If
                For j As Integer = 0 To re.Length - 1
                    If IsNumeric(re(j)) Then
                        Te.Select(StartLen, re(j).Length)
                        Te.SelectionColor = Color.FromArgb(43, 145, 175)
                        Te.SelectionLength = 0
                        Te.SelectionColor = Color.Black
                        Te.SelectionBackColor = Te.BackColor
                    End If
                    StartLen += (re(j).Length + 1)
                Next
            End If
        Next

        ' Pieces at odd indexes lie inside quotes. Example, `A "xy" B` at index 0: pieces are {"A
        ' ", "xy", " B"}, StartLen becomes 3, Select(2, 4) colours `"xy"` with both quotes, and
        ' StartLen then moves to 9. A final unmatched quote leaves its text uncoloured, because
        ' the loop stops before the last piece.
        Dim pieces() As String = StrV.Split(New String() {""""}, StringSplitOptions.None)
        StartLen = Te.GetFirstCharIndexFromLine(CurLine) + pieces(0).Length + 1
        For i As Integer = 1 To pieces.Length - 2 Step 2
            Te.Select(StartLen - 1, pieces(i).Length + 2)

            Te.SelectionColor = Color.FromArgb(163, 21, 21)
            Te.SelectionLength = 0
            Te.SelectionColor = Color.Black
            Te.SelectionBackColor = Te.BackColor
            StartLen += (pieces(i).Length + 1)
            Try
                StartLen += (pieces(i + 1).Length + 1)
            Catch ex As Exception

            End Try

        Next
        ' Put the caret back and clear the typing colours so later typing is plain.
        Te.Select(S, 0)
        Te.SelectionColor = Color.Black
        Te.SelectionBackColor = Te.BackColor
        Te = Nothing
        Return True
    End Function
    Private Structure DoData
        Public Text As String
        Public Line As Long
        Sub New(ByVal Text As String, ByVal Line As Long)

            Me.Text = Text
            Me.Line = Line
        End Sub
    End Structure


    ''' <summary>
    ''' Exposes the protected DefWndProc, so a held-back message can get default window handling
    ''' without running this box's WndProc.
    ''' </summary>
    Private Class paintHelper : Inherits Control
        Public Sub DefaultWndProc(ByRef m As Message)
            MyBase.DefWndProc(m)
        End Sub
    End Class
    ''' <summary>
    ''' Recolours every line while painting is locked, so there is one repaint; the caret is left at
    ''' index 0.
    ''' </summary>
    Friend Sub RefreshColor()
        BeginUpdate()
        For i As Integer = 0 To Lines.Length - 1
            ColoredLine(i, 0)
        Next
        EndUpdate()
    End Sub


    Private Sub CutCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutCode.Click
        Cut()
    End Sub
    Private Sub CopyCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyCode.Click
        Copy()
    End Sub
    Private Sub PasteCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteCode.Click
        ' Recolours from the line before the old caret through the line after the paste's end, so
        ' neighbouring lines affected by the paste are refreshed too.
        BeginUpdate()
        Dim Si As Long = SelectionStart
        Dim StartLine As Long = GetLineFromCharIndex(Si)
        Paste()
        Dim si2 As Integer = SelectionStart

        ColoredLine(GetLineFromCharIndex(si2) + 1, si2, False)
        ' StartLine - 1 may be -1; ColoredLine rejects it.
        For i As Long = StartLine - 1 To GetLineFromCharIndex(si2)
            ColoredLine(i, si2, False)

        Next
        EndUpdate()
        ' Each ColoredLine call with NeedSe False left the caret at a line end, so it is returned
        ' to the end of the pasted text.
        Me.Select(si2, 0)
    End Sub

    Private Sub CMS_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMS.Opening
        ' Cut and copy need a selection; paste stays enabled either way.
        If Me.SelectionLength = 0 Then
            CutCode.Enabled = False
            CopyCode.Enabled = False
        Else
            CutCode.Enabled = True
            CopyCode.Enabled = True
        End If
    End Sub
End Class
