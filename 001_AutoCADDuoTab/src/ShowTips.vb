''' <summary>
''' Panel that draws TipsText and flashes it by toggling its own visibility on a Windows Forms
''' Timer. Blink starts a run, and BlinkTimer_Tick counts toggles in Ticks until ShowTimes is
''' reached, then hides the panel.
''' </summary>
Public Class ShowTips
    Inherits Panel

    Private Text1 As String
    Property TipsText() As String
        Get
            Return Text1
        End Get
        Set(ByVal value As String)
            Text1 = value
        End Set
    End Property
    Private ShowTimes1 As Integer = 2
    Property ShowTimes() As Integer
        Get
            Return ShowTimes1
        End Get
        Set(ByVal value As Integer)
            ShowTimes1 = value
        End Set
    End Property
    ''' <summary>
    ''' Milliseconds between toggles; Blink copies this into the timer's Interval, so a change takes
    ''' effect only at the next Blink.
    ''' </summary>
    Private ShowInteval1 As Integer = 20
    Property ShowInteval() As Integer
        Get
            Return ShowInteval1
        End Get
        Set(ByVal value As Integer)
            ShowInteval1 = value
        End Set
    End Property

    Sub New()
    End Sub
    Private Sub ShowTips_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        e.Graphics.DrawString(Text1, Me.Font, New SolidBrush(Me.ForeColor), 2, 2)
    End Sub
    Friend Sub Blink()
        ' Restarts any blink already running. On the first call BlinkTimer is Nothing, and the Catch
        ' absorbs that.
        Try
            BlinkTimer.Stop()
            BlinkTimer.Dispose()
        Catch ex As Exception
        End Try
        BlinkTimer = New Timer
        BlinkTimer.Interval = ShowInteval1
        Ticks = 0
        AddHandler BlinkTimer.Tick, AddressOf BlinkTimer_Tick
        Me.Visible = True
        BlinkTimer.Start()
    End Sub

    Dim Ticks As Integer = 0
    Private BlinkTimer As Timer
    Private Sub BlinkTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' With ShowTimes 2, Blink shows the panel, tick 1 hides it, tick 2 shows it, and tick 3
        ' stops the timer and hides it, so every run ends hidden.
        If Ticks = ShowTimes1 Then
            BlinkTimer.Stop()
            Me.Visible = False

        Else
            Me.Visible = Not Me.Visible
            Ticks += 1
        End If

    End Sub

End Class
