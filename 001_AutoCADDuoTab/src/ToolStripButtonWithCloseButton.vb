' A tab item for an open document whose top-right 14×14 corner is drawn as a close button straight
' onto the parent strip's surface on mouse move, press, release and leave. It keeps per-document
' state such as the saved flag read through Tag, entity counts, the last handle and the chained
' and sync flags. ValuedWidth builds the caption from Remarks or HText, adds "*" while the
' document is unsaved, and can shorten the name with "..." until the item fits. A press inside the
' corner starts a background thread that keeps drawing the pressed image until release or leave
' stops it. Setting Choosed or Chained refreshes the parent strip, and every visibility change
' calls Com.TP.ChangeItem.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Threading


''' <summary>
''' Tab button whose top-right 14×14 corner is a close button. InClose means the pointer is over that
''' corner; IsPressed means a mouse button is down.
''' </summary>
Public Class ToolstripButtonWithCloseButton : Inherits ToolStripButton

    Private InClose As Boolean
    Private IsPressed As Boolean
    ''' <summary>
    ''' Writing this field directly does not raise HtextChanged; only the HText property does.
    ''' </summary>
    Public HTextS As String
    Public ReadOnly Property InCloseRegionA As Boolean
        Get
            Return InClose
        End Get
    End Property
    Public ReadOnly Property InCloseRegionB As Boolean
        Get
            Return IsPressed
        End Get
    End Property
    Event HtextChanged(sender As Object, e As EventArgs)
    Public Property HText As String
        Get
            Return HTextS
        End Get
        Set(value As String)
            ' The event is raised on every set, even when the value is unchanged.
            HTextS = value
            RaiseEvent HtextChanged(Me, New EventArgs())
        End Set
    End Property

    Private IsSyn1 As Boolean
    Public Property IsSyn As Boolean
        Get
            Return IsSyn1
        End Get
        Set(value As Boolean)
            IsSyn1 = value
            ' The font is replaced by a bold or regular copy with the same family and size, so any
            ' other style flag such as italic is dropped.
            If value Then
                Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Bold)
            Else
                Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Regular)
            End If
        End Set
    End Property
    Private DrawingCount1 As Long
    Public Property DrawingCount As Long
        Get
            Return DrawingCount1
        End Get
        Set(value As Long)
            DrawingCount1 = value
        End Set
    End Property

    Private LastDrawingHandle1 As String
    Public Property LastDrawingHandle As String
        Get
            Return LastDrawingHandle1
        End Get
        Set(value As String)
            LastDrawingHandle1 = value
        End Set
    End Property
    Private ChoosedX As Boolean
    Public Property Choosed As Boolean
        Get
            Return ChoosedX
        End Get
        Set(value As Boolean)
            ' Only a real change refreshes the parent, so repeated sets cause no redraw.
            If ChoosedX <> value Then
                ChoosedX = value
                Parent.Refresh()
            End If
        End Set
    End Property
    Private ActiveDoc1 As Boolean
    Public Property ActiveDoc As Boolean
        Get
            Return ActiveDoc1
        End Get
        Set(value As Boolean)
            ActiveDoc1 = value
        End Set
    End Property
    Private CloseLock1 As Boolean
    Public Property CloseLock As Boolean
        Get
            Return CloseLock1
        End Get
        Set(value As Boolean)
            CloseLock1 = value
        End Set
    End Property

    Private Chained1 As Boolean
    Public Property Chained As Boolean
        Get
            Return Chained1
        End Get
        Set(value As Boolean)
            If Chained1 <> value Then
                Chained1 = value
                Parent.Refresh()
            End If
        End Set
    End Property
    Private Remarks1 As String
    Public Property Remarks As String
        Get
            Return Remarks1
        End Get
        Set(value As String)
            ' Changing Remarks recomputes the caption through ValuedWidth, which reads Tag, so Tag
            ' must already hold its document object.
            If Remarks1 <> value Then
                Remarks1 = value
                ValuedWidth()
            End If
        End Set
    End Property
    Private OldEntityCount1 As Long
    Public Property OldEntityCount As Long
        Get
            Return OldEntityCount1
        End Get
        Set(value As Long)
            OldEntityCount1 = value
        End Set
    End Property
    Private NowEntityCount1 As Long
    Public Property NewEntityCount As Long
        Get
            Return NowEntityCount1


        End Get
        Set(value As Long)
            NowEntityCount1 = value

        End Set
    End Property
    Friend Sub ValuedWidth()
        Dim S As String

        ' Tag is late-bound here; an unsaved document gets a "*" after its name.
        Dim LoadSaved As Boolean = Tag.doc.AcadDocument.saved
        If Remarks = "" Then
            S = HText
        Else
            S = Remarks
        End If
        ' The limit comes from the Com.TP settings; the loops below treat anything under 120
        ' pixels as 120.
        Dim MaxLength As Integer = Com.TP.Averagewidth
        If Com.TP.ShortLabLength Then MaxLength = Com.TP.MaxLabLength

        ' Shortening happens only when ShortLab is on and the limit is positive; otherwise the
        ' full name is shown.
        If Com.TP.ShortLab AndAlso MaxLength > 0 Then

            ' The last dot piece is the extension. A name with no dot has an empty Stem, so only
            ' the extension is shown.
            Dim Parts() As String = S.Split("."c)
            Dim Stem As String = String.Empty
            Dim Exten As String = Parts(Parts.Length - 1)
            Dim NowStr As String
            If Com.TP.HideExtension = False Then
                If LoadSaved Then NowStr = Exten Else NowStr = Exten & "*"
                For i As Integer = 0 To Parts.Length - 2
                    Stem &= Parts(i) & "."
                Next


                ' Width is measured after each Text assignment, and the first candidate that fits
                ' wins. Example, unsaved "plan.dwg": the candidates are "plan.dwg*", then
                ' "plan...dwg*", "pla...dwg*", and so on down to "...dwg*", which is kept even if
                ' it is still too wide.
                For i As Integer = Stem.Length To 0 Step -1
                    If i < Stem.Length Then
                        If LoadSaved Then
                            NowStr = "..." & Exten
                        Else
                            NowStr = "..." & Exten & "*"
                        End If

                    End If
                    Text = Stem.Substring(0, i) & NowStr
                    If Width <= Math.Max(120, MaxLength) Then Exit For
                Next
            Else
                If LoadSaved Then NowStr = "" Else NowStr = "*"
                ' Joins every part but the last, so "a.b.dwg" gives Stem "a.b" and the saved
                ' candidates are "a.b", "a....", "a..." and "...".
                Stem &= String.Join(".", Parts, 0, Parts.Length - 1)
                For i As Integer = Stem.Length To 0 Step -1
                    If i < Stem.Length Then
                        If LoadSaved Then
                            NowStr = "..."
                        Else
                            NowStr = "...*"
                        End If

                    End If
                    Text = Stem.Substring(0, i) & NowStr
                    If Width <= Math.Max(120, MaxLength) Then Exit For
                Next
            End If
        Else

            ' Unshortened caption: the full name, or the name without the extension, with "*"
            ' added while the document is unsaved.
            If LoadSaved = True Then
                If Com.TP.HideExtension Then
                    ' Cuts the extension off S; with S = "plan.dwg" this gives "plan".
                    Text = S.Substring(0, S.Length - 4)
                Else
                    Text = S
                End If

            Else
                If Com.TP.HideExtension Then
                    Text = S.Substring(0, S.Length - 4) & "*"
                Else
                    Text = S & "*"
                End If

            End If
        End If
    End Sub
    Private ShowAni As Boolean
    Public Property Ani As Boolean
        Get
            Return ShowAni
        End Get
        Set(value As Boolean)
            ShowAni = value
        End Set
    End Property
    Private WW As Double
    ''' <summary>
    ''' Redraws the pressed close image every 40 ms while IsPressed stays True. It ends when IsPressed clears or
    ''' the thread is aborted, and exceptions are ignored.
    ''' </summary>
    Private Sub Drawme()
        Try
            While IsPressed

                ' A new Graphics is made and disposed on each pass. Bounds places the image at the
                ' item's right edge in the parent strip's coordinates.
                Dim G As Graphics = GetCurrentParent.CreateGraphics()
                G.DrawImage(Com.CloseB(2), Bounds.Left + Me.Width - 14, Bounds.Top, 14, 14)
                G.Dispose()
                Thread.Sleep(40)

            End While
        Catch ex As Exception

        End Try

    End Sub
    Private DrawThread As Thread
    ''' <summary>
    ''' A CloseLock tab ignores all mouse handling. IsPressed is set on any press; InClose only in the close
    ''' corner.
    ''' </summary>
    Private Sub ToolstripButtonWithCloseButton_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If CloseLock1 = True Then Exit Sub
        ' Any press sets IsPressed, but the redraw thread starts only for a press inside the close
        ' corner.
        If IsInCloseRegion(e.Location) Then
            IsPressed = True

            Try
                DrawThread = New System.Threading.Thread(AddressOf Drawme)
                ' As a background thread it does not keep the process alive if the loop never
                ' ends.
                DrawThread.IsBackground = True
                DrawThread.Start()
            Catch ex As Exception
            End Try

            InClose = True

        Else
            IsPressed = True
            InClose = False
        End If
    End Sub
    Private Sub ToolstripButtonWithCloseButton_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If CloseLock1 = True Then Exit Sub
        Dim g As Graphics = GetCurrentParent.CreateGraphics()
        If IsInCloseRegion(e.Location) Then
            ' On release the corner shows the hover image if the pointer is still over it, and the
            ' normal image otherwise.
            g.DrawImage(Com.CloseB(1), Bounds.Left + Me.Width - 14, Bounds.Top, 14, 14)

            InClose = True
        Else
            g.DrawImage(Com.CloseB(0), Bounds.Left + Me.Width - 14, Bounds.Top, 14, 14)

            InClose = False
        End If
        ' Clearing IsPressed also ends Drawme's loop if the Abort below fails.
        IsPressed = False


        ' DrawThread is Nothing until the first press inside the close corner, so Abort can throw.
        Try
            DrawThread.Abort()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ToolstripButtonWithCloseButton_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If CloseLock1 = True Then Exit Sub
        Dim g As Graphics = GetCurrentParent.CreateGraphics()
        If IsInCloseRegion(e.Location) Then
            g.DrawImage(Com.CloseB(1), Bounds.Left + Me.Width - 14, Bounds.Top, 14, 14)
            InClose = True

        Else
            g.DrawImage(Com.CloseB(0), Bounds.Left + Me.Width - 14, Bounds.Top, 14, 14)
            InClose = False
        End If
    End Sub
    ''' <summary>
    ''' loc is in the item's own coordinates. Example: with Width 100, (90, 5) is inside the corner
    ''' and (85, 5) is not; only the upper Y bound is checked.
    ''' </summary>
    Public Function IsInCloseRegion(ByVal loc As Point) As Boolean

        If loc.X >= Width - 14 AndAlso loc.Y <= 14 Then
            Return True
        End If
        Return False

    End Function

    Private Sub ToolstripButtonWithCloseButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        If CloseLock1 = True Then Exit Sub
        ' Leaving clears both flags and stops the redraw thread, and the parent refresh redraws
        ' the close corner in its normal state.
        InClose = False
        IsPressed = False
        Try
            DrawThread.Abort()
        Catch ex As Exception
        End Try
        Parent.Refresh()
    End Sub
    Public Sub New()
        Me.AllowDrop = True
    End Sub

    Private Sub ToolstripButtonWithCloseButton_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Every show or hide calls Com.TP.ChangeItem.
        Com.TP.ChangeItem()
    End Sub

End Class
